Partial Class FrmArticulos
    Inherits BaseForms.FrmBase

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmArticulos))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.PB = New System.Windows.Forms.PictureBox
        Me.btABM = New BaseForms.Botonera
        Me.FP = New BaseForms.FilterPanel
        Me.DGArt = New BaseForms.Grilla
        Me.navDatos = New Krypton.Navigator.KryptonNavigator
        Me.pagDatos = New Krypton.Navigator.KryptonPage
        Me.DPDatos = New BaseForms.DataPanel
        Me.pagPrecios = New Krypton.Navigator.KryptonPage
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.DPPrecios = New BaseForms.DataPanel
        Me.DGPrecios = New BaseForms.Grilla
        Me.pagStock = New Krypton.Navigator.KryptonPage
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.DPStock = New BaseForms.DataPanel
        Me.DGStock = New BaseForms.Grilla
        Me.pagListas = New Krypton.Navigator.KryptonPage
        Me.DGListas = New BaseForms.Grilla
        Me.pagComposicion = New Krypton.Navigator.KryptonPage
        Me.TLPComp = New System.Windows.Forms.TableLayoutPanel
        Me.DPComp = New BaseForms.DataPanel
        Me.DGListComp = New BaseForms.Grilla
        Me.DGComp = New BaseForms.Grilla
        Me.DGSub = New BaseForms.Grilla
        Me.pagAplicaciones = New Krypton.Navigator.KryptonPage
        Me.DGAplicaciones = New BaseForms.Grilla
        Me.pagFamilias = New Krypton.Navigator.KryptonPage
        Me.navFamilias = New Krypton.Navigator.KryptonNavigator
        Me.pagAtributos = New Krypton.Navigator.KryptonPage
        Me.DPAtr = New BaseForms.DataPanel
        Me.btAceptar = New BaseForms.Botonera
        Me.Crud1 = New BaseForms.CRUD(Me.components)
        Me.Dialogos1 = New BaseForms.Dialogos(Me.components)
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navDatos.SuspendLayout()
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagDatos.SuspendLayout()
        CType(Me.pagPrecios, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagPrecios.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.pagStock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagStock.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.pagListas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagListas.SuspendLayout()
        CType(Me.pagComposicion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagComposicion.SuspendLayout()
        Me.TLPComp.SuspendLayout()
        CType(Me.pagAplicaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagAplicaciones.SuspendLayout()
        CType(Me.pagFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagFamilias.SuspendLayout()
        CType(Me.navFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navFamilias.SuspendLayout()
        CType(Me.pagAtributos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagAtributos.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(1008, 665)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 62.36345!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.42701!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.20953!))
        Me.TableLayoutPanel1.Controls.Add(Me.PB, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btABM, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DGArt, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.navDatos, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btAceptar, 1, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 310.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'PB
        '
        Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB.Location = New System.Drawing.Point(736, 133)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(269, 175)
        Me.PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB.TabIndex = 9
        Me.PB.TabStop = False
        '
        'btABM
        '
        Me.btABM.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btABM.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btABM.AutoSize = True
        Me.btABM.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btABM.BackColor = System.Drawing.Color.Transparent
        Me.btABM.Location = New System.Drawing.Point(1, 622)
        Me.btABM.Margin = New System.Windows.Forms.Padding(1)
        Me.btABM.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btABM.Name = "btABM"
        Me.btABM.Padding = New System.Windows.Forms.Padding(1)
        Me.btABM.Size = New System.Drawing.Size(612, 42)
        Me.btABM.TabIndex = 0
        Me.btABM.Tipo = BaseForms.TiposDeBotoneras.ABMConDuplicar
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 3)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 124)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 3
        Me.FP.Titulo = ""
        '
        'DGArt
        '
        Me.DGArt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGArt.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DGArt, 2)
        Me.DGArt.ConPaginado = False
        Me.DGArt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGArt.EnterComoTABConsulta = True
        Me.DGArt.EnterComoTABEdicion = True
        Me.DGArt.Even = System.Drawing.Color.Empty
        Me.DGArt.FijarTitulo = False
        Me.DGArt.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGArt.HuboCambios = False
        Me.DGArt.Location = New System.Drawing.Point(3, 133)
        Me.DGArt.ModoPresentacion = False
        Me.DGArt.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGArt.MostrarBuscador = True
        Me.DGArt.MostrarBuscadorAutomaticamente = True
        Me.DGArt.MostrarBuscadorEditable = False
        Me.DGArt.MuestraCabeceraDeFila = True
        Me.DGArt.Name = "DGArt"
        Me.DGArt.OcultarColumnas = False
        Me.DGArt.Odd = System.Drawing.Color.Empty
        Me.DGArt.PermitirReajustarTamañoFilas = True
        Me.DGArt.Pie = ""
        Me.DGArt.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGArt.PuedeAgregar = True
        Me.DGArt.PuedeEliminar = True
        Me.DGArt.Scrolleable = False
        Me.DGArt.Size = New System.Drawing.Size(727, 175)
        Me.DGArt.TabIndex = 5
        Me.DGArt.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGArt.Titulo = ""
        Me.DGArt.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'navDatos
        '
        Me.navDatos.Bar.BarMapExtraText = Krypton.Navigator.MapKryptonPageText.None
        Me.navDatos.Bar.BarMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.navDatos.Bar.BarMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.navDatos.Bar.BarMultiline = Krypton.Navigator.BarMultiline.Multiline
        Me.navDatos.Bar.BarOrientation = Krypton.Toolkit.VisualOrientation.Left
        Me.navDatos.Bar.CheckButtonStyle = Krypton.Toolkit.ButtonStyle.Standalone
        Me.navDatos.Bar.ItemAlignment = Krypton.Toolkit.RelativePositionAlign.Near
        Me.navDatos.Bar.ItemMaximumSize = New System.Drawing.Size(200, 200)
        Me.navDatos.Bar.ItemMinimumSize = New System.Drawing.Size(20, 20)
        Me.navDatos.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.navDatos.Bar.ItemSizing = Krypton.Navigator.BarItemSizing.SameHeight
        Me.navDatos.Bar.TabBorderStyle = Krypton.Toolkit.TabBorderStyle.RoundedOutsizeMedium
        Me.navDatos.Bar.TabStyle = Krypton.Toolkit.TabStyle.HighProfile
        Me.navDatos.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.NextPrevious
        Me.navDatos.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.RemovePageAndDispose
        Me.navDatos.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navDatos.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.navDatos.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navDatos.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.navDatos.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.navDatos.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navDatos.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.navDatos.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navDatos.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.TableLayoutPanel1.SetColumnSpan(Me.navDatos, 3)
        Me.navDatos.ControlKryptonFormFeatures = False
        Me.navDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navDatos.Location = New System.Drawing.Point(3, 314)
        Me.navDatos.Name = "navDatos"
        Me.navDatos.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navDatos.Owner = Nothing
        Me.navDatos.PageBackStyle = Krypton.Toolkit.PaletteBackStyle.ControlClient
        Me.navDatos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagDatos, Me.pagPrecios, Me.pagStock, Me.pagListas, Me.pagComposicion, Me.pagAplicaciones, Me.pagFamilias, Me.pagAtributos})
        Me.navDatos.SelectedIndex = 6
        Me.navDatos.Size = New System.Drawing.Size(1002, 304)
        Me.navDatos.TabIndex = 6
        Me.navDatos.Text = "KryptonNavigator1"
        '
        'pagDatos
        '
        Me.pagDatos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagDatos.Controls.Add(Me.DPDatos)
        Me.pagDatos.Flags = 65534
        Me.pagDatos.LastVisibleSet = True
        Me.pagDatos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagDatos.Name = "pagDatos"
        Me.pagDatos.Size = New System.Drawing.Size(917, 302)
        Me.pagDatos.Text = "Datos"
        Me.pagDatos.ToolTipTitle = "Page ToolTip"
        Me.pagDatos.UniqueName = "68929c531b9f43239c989319af1b228f"
        '
        'DPDatos
        '
        Me.DPDatos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPDatos.Caption = "Datos"
        Me.DPDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPDatos.Estado = BaseForms.EstadosPanel.Responsive
        Me.DPDatos.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPDatos.GrillaEnlazada = Me.DGArt
        Me.DPDatos.Location = New System.Drawing.Point(0, 0)
        Me.DPDatos.Name = "DPDatos"
        Me.DPDatos.Paleta = Nothing
        Me.DPDatos.Size = New System.Drawing.Size(917, 302)
        Me.DPDatos.TabIndex = 0
        Me.DPDatos.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pagPrecios
        '
        Me.pagPrecios.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagPrecios.Controls.Add(Me.TableLayoutPanel2)
        Me.pagPrecios.Flags = 65534
        Me.pagPrecios.LastVisibleSet = True
        Me.pagPrecios.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagPrecios.Name = "pagPrecios"
        Me.pagPrecios.Size = New System.Drawing.Size(917, 302)
        Me.pagPrecios.Text = "Precios"
        Me.pagPrecios.ToolTipTitle = "Page ToolTip"
        Me.pagPrecios.UniqueName = "cca593122145400db93f6fc250ff5b0a"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 55.42035!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 44.57965!))
        Me.TableLayoutPanel2.Controls.Add(Me.DPPrecios, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.DGPrecios, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(917, 302)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'DPPrecios
        '
        Me.DPPrecios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPPrecios.Caption = "Precios"
        Me.DPPrecios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPPrecios.Estado = BaseForms.EstadosPanel.Responsive
        Me.DPPrecios.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPPrecios.GrillaEnlazada = Nothing
        Me.DPPrecios.Location = New System.Drawing.Point(3, 3)
        Me.DPPrecios.Name = "DPPrecios"
        Me.DPPrecios.Paleta = Nothing
        Me.DPPrecios.Size = New System.Drawing.Size(502, 296)
        Me.DPPrecios.TabIndex = 0
        Me.DPPrecios.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DGPrecios
        '
        Me.DGPrecios.BackColor = System.Drawing.SystemColors.Control
        Me.DGPrecios.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGPrecios.CalculaTotales = False
        Me.DGPrecios.ConPaginado = False
        Me.DGPrecios.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGPrecios.EnterComoTABConsulta = True
        Me.DGPrecios.EnterComoTABEdicion = True
        Me.DGPrecios.Even = System.Drawing.Color.Empty
        Me.DGPrecios.FijarTitulo = False
        Me.DGPrecios.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGPrecios.HuboCambios = False
        Me.DGPrecios.Location = New System.Drawing.Point(511, 3)
        Me.DGPrecios.ModoPresentacion = False
        Me.DGPrecios.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGPrecios.MostrarBuscador = True
        Me.DGPrecios.MostrarBuscadorAutomaticamente = True
        Me.DGPrecios.MostrarBuscadorEditable = False
        Me.DGPrecios.MuestraCabeceraDeFila = True
        Me.DGPrecios.Name = "DGPrecios"
        Me.DGPrecios.OcultarColumnas = False
        Me.DGPrecios.Odd = System.Drawing.Color.Empty
        Me.DGPrecios.PermitirReajustarTamañoFilas = True
        Me.DGPrecios.Pie = ""
        Me.DGPrecios.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGPrecios.PuedeAgregar = True
        Me.DGPrecios.PuedeEliminar = True
        Me.DGPrecios.Scrolleable = False
        Me.DGPrecios.Size = New System.Drawing.Size(403, 296)
        Me.DGPrecios.TabIndex = 1
        Me.DGPrecios.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGPrecios.Titulo = ""
        Me.DGPrecios.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagStock
        '
        Me.pagStock.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagStock.Controls.Add(Me.TableLayoutPanel3)
        Me.pagStock.Flags = 65534
        Me.pagStock.LastVisibleSet = True
        Me.pagStock.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagStock.Name = "pagStock"
        Me.pagStock.Size = New System.Drawing.Size(917, 302)
        Me.pagStock.Text = "Stock"
        Me.pagStock.ToolTipTitle = "Page ToolTip"
        Me.pagStock.UniqueName = "7e53494f603347a6bcdabeface60b8c3"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.DPStock, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.DGStock, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(917, 302)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'DPStock
        '
        Me.DPStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPStock.Caption = "Stock"
        Me.DPStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPStock.Estado = BaseForms.EstadosPanel.Responsive
        Me.DPStock.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPStock.GrillaEnlazada = Nothing
        Me.DPStock.Location = New System.Drawing.Point(3, 3)
        Me.DPStock.Name = "DPStock"
        Me.DPStock.Paleta = Nothing
        Me.DPStock.Size = New System.Drawing.Size(452, 296)
        Me.DPStock.TabIndex = 0
        Me.DPStock.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DGStock
        '
        Me.DGStock.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGStock.CalculaTotales = False
        Me.DGStock.ConPaginado = False
        Me.DGStock.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGStock.EnterComoTABConsulta = True
        Me.DGStock.EnterComoTABEdicion = True
        Me.DGStock.Even = System.Drawing.Color.Empty
        Me.DGStock.FijarTitulo = False
        Me.DGStock.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGStock.HuboCambios = False
        Me.DGStock.Location = New System.Drawing.Point(461, 3)
        Me.DGStock.ModoPresentacion = False
        Me.DGStock.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGStock.MostrarBuscador = True
        Me.DGStock.MostrarBuscadorAutomaticamente = True
        Me.DGStock.MostrarBuscadorEditable = False
        Me.DGStock.MuestraCabeceraDeFila = True
        Me.DGStock.Name = "DGStock"
        Me.DGStock.OcultarColumnas = False
        Me.DGStock.Odd = System.Drawing.Color.Empty
        Me.DGStock.PermitirReajustarTamañoFilas = True
        Me.DGStock.Pie = ""
        Me.DGStock.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGStock.PuedeAgregar = True
        Me.DGStock.PuedeEliminar = True
        Me.DGStock.Scrolleable = False
        Me.DGStock.Size = New System.Drawing.Size(453, 296)
        Me.DGStock.TabIndex = 1
        Me.DGStock.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGStock.Titulo = ""
        Me.DGStock.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagListas
        '
        Me.pagListas.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagListas.Controls.Add(Me.DGListas)
        Me.pagListas.Flags = 65534
        Me.pagListas.LastVisibleSet = True
        Me.pagListas.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagListas.Name = "pagListas"
        Me.pagListas.Size = New System.Drawing.Size(917, 302)
        Me.pagListas.Text = "Listas"
        Me.pagListas.ToolTipTitle = "Page ToolTip"
        Me.pagListas.UniqueName = "7546d4b8cfab468c9c2db6f5c9c52d86"
        '
        'DGListas
        '
        Me.DGListas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGListas.CalculaTotales = False
        Me.DGListas.ConPaginado = False
        Me.DGListas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGListas.EnterComoTABConsulta = True
        Me.DGListas.EnterComoTABEdicion = True
        Me.DGListas.Even = System.Drawing.Color.Empty
        Me.DGListas.FijarTitulo = False
        Me.DGListas.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGListas.HuboCambios = False
        Me.DGListas.Location = New System.Drawing.Point(0, 0)
        Me.DGListas.ModoPresentacion = False
        Me.DGListas.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGListas.MostrarBuscador = True
        Me.DGListas.MostrarBuscadorAutomaticamente = True
        Me.DGListas.MostrarBuscadorEditable = False
        Me.DGListas.MuestraCabeceraDeFila = True
        Me.DGListas.Name = "DGListas"
        Me.DGListas.OcultarColumnas = False
        Me.DGListas.Odd = System.Drawing.Color.Empty
        Me.DGListas.PermitirReajustarTamañoFilas = True
        Me.DGListas.Pie = ""
        Me.DGListas.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGListas.PuedeAgregar = True
        Me.DGListas.PuedeEliminar = True
        Me.DGListas.Scrolleable = False
        Me.DGListas.Size = New System.Drawing.Size(917, 302)
        Me.DGListas.TabIndex = 0
        Me.DGListas.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGListas.Titulo = ""
        Me.DGListas.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagComposicion
        '
        Me.pagComposicion.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagComposicion.Controls.Add(Me.TLPComp)
        Me.pagComposicion.Controls.Add(Me.DGSub)
        Me.pagComposicion.Flags = 65534
        Me.pagComposicion.LastVisibleSet = True
        Me.pagComposicion.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagComposicion.Name = "pagComposicion"
        Me.pagComposicion.Size = New System.Drawing.Size(917, 302)
        Me.pagComposicion.Text = "Composición"
        Me.pagComposicion.ToolTipTitle = "Page ToolTip"
        Me.pagComposicion.UniqueName = "61f8eeb2d0684108b4453d0f5b84c4ad"
        '
        'TLPComp
        '
        Me.TLPComp.ColumnCount = 2
        Me.TLPComp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 30.0!))
        Me.TLPComp.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 70.0!))
        Me.TLPComp.Controls.Add(Me.DPComp, 0, 0)
        Me.TLPComp.Controls.Add(Me.DGListComp, 1, 1)
        Me.TLPComp.Controls.Add(Me.DGComp, 1, 0)
        Me.TLPComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TLPComp.Location = New System.Drawing.Point(0, 0)
        Me.TLPComp.Name = "TLPComp"
        Me.TLPComp.RowCount = 2
        Me.TLPComp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TLPComp.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 92.0!))
        Me.TLPComp.Size = New System.Drawing.Size(917, 302)
        Me.TLPComp.TabIndex = 1
        '
        'DPComp
        '
        Me.DPComp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPComp.Caption = "Composición"
        Me.DPComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPComp.Estado = BaseForms.EstadosPanel.Responsive
        Me.DPComp.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPComp.GrillaEnlazada = Nothing
        Me.DPComp.Location = New System.Drawing.Point(3, 3)
        Me.DPComp.Name = "DPComp"
        Me.DPComp.Paleta = Nothing
        Me.TLPComp.SetRowSpan(Me.DPComp, 2)
        Me.DPComp.Size = New System.Drawing.Size(269, 296)
        Me.DPComp.TabIndex = 0
        Me.DPComp.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'DGListComp
        '
        Me.DGListComp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGListComp.CalculaTotales = False
        Me.DGListComp.ConPaginado = False
        Me.DGListComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGListComp.EnterComoTABConsulta = True
        Me.DGListComp.EnterComoTABEdicion = True
        Me.DGListComp.Even = System.Drawing.Color.Empty
        Me.DGListComp.FijarTitulo = False
        Me.DGListComp.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGListComp.HuboCambios = False
        Me.DGListComp.Location = New System.Drawing.Point(278, 213)
        Me.DGListComp.ModoPresentacion = False
        Me.DGListComp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGListComp.MostrarBuscador = True
        Me.DGListComp.MostrarBuscadorAutomaticamente = True
        Me.DGListComp.MostrarBuscadorEditable = False
        Me.DGListComp.MuestraCabeceraDeFila = True
        Me.DGListComp.Name = "DGListComp"
        Me.DGListComp.OcultarColumnas = False
        Me.DGListComp.Odd = System.Drawing.Color.Empty
        Me.DGListComp.PermitirReajustarTamañoFilas = True
        Me.DGListComp.Pie = ""
        Me.DGListComp.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGListComp.PuedeAgregar = True
        Me.DGListComp.PuedeEliminar = True
        Me.DGListComp.Scrolleable = False
        Me.DGListComp.Size = New System.Drawing.Size(636, 86)
        Me.DGListComp.TabIndex = 2
        Me.DGListComp.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGListComp.Titulo = ""
        Me.DGListComp.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGComp
        '
        Me.DGComp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGComp.CalculaTotales = False
        Me.DGComp.ConPaginado = False
        Me.DGComp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGComp.EnterComoTABConsulta = True
        Me.DGComp.EnterComoTABEdicion = True
        Me.DGComp.Even = System.Drawing.Color.Empty
        Me.DGComp.FijarTitulo = False
        Me.DGComp.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGComp.HuboCambios = False
        Me.DGComp.Location = New System.Drawing.Point(278, 3)
        Me.DGComp.ModoPresentacion = False
        Me.DGComp.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGComp.MostrarBuscador = True
        Me.DGComp.MostrarBuscadorAutomaticamente = True
        Me.DGComp.MostrarBuscadorEditable = False
        Me.DGComp.MuestraCabeceraDeFila = True
        Me.DGComp.Name = "DGComp"
        Me.DGComp.OcultarColumnas = False
        Me.DGComp.Odd = System.Drawing.Color.Empty
        Me.DGComp.PermitirReajustarTamañoFilas = True
        Me.DGComp.Pie = ""
        Me.DGComp.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGComp.PuedeAgregar = True
        Me.DGComp.PuedeEliminar = True
        Me.DGComp.Scrolleable = False
        Me.DGComp.Size = New System.Drawing.Size(636, 204)
        Me.DGComp.TabIndex = 1
        Me.DGComp.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGComp.Titulo = ""
        Me.DGComp.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'DGSub
        '
        Me.DGSub.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGSub.CalculaTotales = False
        Me.DGSub.ConPaginado = False
        Me.DGSub.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGSub.EnterComoTABConsulta = True
        Me.DGSub.EnterComoTABEdicion = True
        Me.DGSub.Even = System.Drawing.Color.Empty
        Me.DGSub.FijarTitulo = False
        Me.DGSub.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGSub.HuboCambios = False
        Me.DGSub.Location = New System.Drawing.Point(0, 0)
        Me.DGSub.ModoPresentacion = False
        Me.DGSub.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGSub.MostrarBuscador = True
        Me.DGSub.MostrarBuscadorAutomaticamente = True
        Me.DGSub.MostrarBuscadorEditable = False
        Me.DGSub.MuestraCabeceraDeFila = True
        Me.DGSub.Name = "DGSub"
        Me.DGSub.OcultarColumnas = False
        Me.DGSub.Odd = System.Drawing.Color.Empty
        Me.DGSub.PermitirReajustarTamañoFilas = True
        Me.DGSub.Pie = ""
        Me.DGSub.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGSub.PuedeAgregar = True
        Me.DGSub.PuedeEliminar = True
        Me.DGSub.Scrolleable = False
        Me.DGSub.Size = New System.Drawing.Size(917, 302)
        Me.DGSub.TabIndex = 0
        Me.DGSub.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGSub.Titulo = ""
        Me.DGSub.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagAplicaciones
        '
        Me.pagAplicaciones.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagAplicaciones.Controls.Add(Me.DGAplicaciones)
        Me.pagAplicaciones.Flags = 65534
        Me.pagAplicaciones.LastVisibleSet = True
        Me.pagAplicaciones.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagAplicaciones.Name = "pagAplicaciones"
        Me.pagAplicaciones.Size = New System.Drawing.Size(917, 302)
        Me.pagAplicaciones.Text = "Aplicaciones"
        Me.pagAplicaciones.ToolTipTitle = "Page ToolTip"
        Me.pagAplicaciones.UniqueName = "a30d577ac8cb4db99bbf2ebc802245ba"
        '
        'DGAplicaciones
        '
        Me.DGAplicaciones.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DGAplicaciones.CalculaTotales = False
        Me.DGAplicaciones.ConPaginado = False
        Me.DGAplicaciones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGAplicaciones.EnterComoTABConsulta = True
        Me.DGAplicaciones.EnterComoTABEdicion = True
        Me.DGAplicaciones.Even = System.Drawing.Color.Empty
        Me.DGAplicaciones.FijarTitulo = False
        Me.DGAplicaciones.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DGAplicaciones.HuboCambios = False
        Me.DGAplicaciones.Location = New System.Drawing.Point(0, 0)
        Me.DGAplicaciones.ModoPresentacion = False
        Me.DGAplicaciones.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DGAplicaciones.MostrarBuscador = True
        Me.DGAplicaciones.MostrarBuscadorAutomaticamente = True
        Me.DGAplicaciones.MostrarBuscadorEditable = False
        Me.DGAplicaciones.MuestraCabeceraDeFila = True
        Me.DGAplicaciones.Name = "DGAplicaciones"
        Me.DGAplicaciones.OcultarColumnas = False
        Me.DGAplicaciones.Odd = System.Drawing.Color.Empty
        Me.DGAplicaciones.PermitirReajustarTamañoFilas = True
        Me.DGAplicaciones.Pie = ""
        Me.DGAplicaciones.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DGAplicaciones.PuedeAgregar = True
        Me.DGAplicaciones.PuedeEliminar = True
        Me.DGAplicaciones.Scrolleable = False
        Me.DGAplicaciones.Size = New System.Drawing.Size(917, 302)
        Me.DGAplicaciones.TabIndex = 0
        Me.DGAplicaciones.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DGAplicaciones.Titulo = ""
        Me.DGAplicaciones.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'pagFamilias
        '
        Me.pagFamilias.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagFamilias.Controls.Add(Me.navFamilias)
        Me.pagFamilias.Flags = 65534
        Me.pagFamilias.LastVisibleSet = True
        Me.pagFamilias.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagFamilias.Name = "pagFamilias"
        Me.pagFamilias.Size = New System.Drawing.Size(917, 302)
        Me.pagFamilias.Text = "Familias"
        Me.pagFamilias.ToolTipTitle = "Page ToolTip"
        Me.pagFamilias.UniqueName = "ba76a86d89cd40478bc046251f4f1e0d"
        '
        'navFamilias
        '
        Me.navFamilias.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.navFamilias.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.None
        Me.navFamilias.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navFamilias.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.navFamilias.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.navFamilias.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.navFamilias.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.navFamilias.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navFamilias.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.navFamilias.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navFamilias.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.navFamilias.ControlKryptonFormFeatures = False
        Me.navFamilias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navFamilias.Location = New System.Drawing.Point(0, 0)
        Me.navFamilias.Name = "navFamilias"
        Me.navFamilias.NavigatorMode = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.navFamilias.Owner = Nothing
        Me.navFamilias.PageBackStyle = Krypton.Toolkit.PaletteBackStyle.ControlClient
        Me.navFamilias.Size = New System.Drawing.Size(917, 302)
        Me.navFamilias.TabIndex = 0
        Me.navFamilias.Text = "KryptonNavigator1"
        '
        'pagAtributos
        '
        Me.pagAtributos.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagAtributos.Controls.Add(Me.DPAtr)
        Me.pagAtributos.Flags = 65534
        Me.pagAtributos.LastVisibleSet = True
        Me.pagAtributos.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagAtributos.Name = "pagAtributos"
        Me.pagAtributos.Size = New System.Drawing.Size(917, 302)
        Me.pagAtributos.Text = "Atributos"
        Me.pagAtributos.ToolTipTitle = "Page ToolTip"
        Me.pagAtributos.UniqueName = "ea0d28ef85fc4bf0bbd67ab1677b0a61"
        '
        'DPAtr
        '
        Me.DPAtr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPAtr.Caption = "Atributos"
        Me.DPAtr.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPAtr.Estado = BaseForms.EstadosPanel.Responsive
        Me.DPAtr.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPAtr.GrillaEnlazada = Nothing
        Me.DPAtr.Location = New System.Drawing.Point(0, 0)
        Me.DPAtr.Name = "DPAtr"
        Me.DPAtr.Paleta = Nothing
        Me.DPAtr.Size = New System.Drawing.Size(917, 302)
        Me.DPAtr.TabIndex = 0
        Me.DPAtr.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'btAceptar
        '
        Me.btAceptar.Alineado = System.Windows.Forms.FlowDirection.LeftToRight
        Me.btAceptar.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btAceptar.AutoSize = True
        Me.btAceptar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btAceptar.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.btAceptar, 2)
        Me.btAceptar.Location = New System.Drawing.Point(639, 622)
        Me.btAceptar.Margin = New System.Windows.Forms.Padding(1)
        Me.btAceptar.MinimumSize = New System.Drawing.Size(162, 34)
        Me.btAceptar.Name = "btAceptar"
        Me.btAceptar.Padding = New System.Windows.Forms.Padding(1)
        Me.btAceptar.Size = New System.Drawing.Size(368, 42)
        Me.btAceptar.TabIndex = 2
        Me.btAceptar.Tipo = BaseForms.TiposDeBotoneras.Aceptar
        '
        'Crud1
        '
        Me.Crud1.BotoneraABM = Me.btABM
        Me.Crud1.BotoneraAceptar = Me.btAceptar
        Me.Crud1.DPABM = Me.DPDatos
        Me.Crud1.Estado = BaseForms.EstadosABM.Limpio
        Me.Crud1.FPABM = Me.FP
        Me.Crud1.FTABM = Nothing
        Me.Crud1.GrillaABM = Me.DGArt
        Me.Crud1.PH = Nothing
        '
        'Dialogos1
        '
        Me.Dialogos1.Altura = 500
        Me.Dialogos1.Ancho = 500
        Me.Dialogos1.BTOpciones = Nothing
        Me.Dialogos1.ConBotonera = False
        Me.Dialogos1.DG = Nothing
        Me.Dialogos1.DGPuedeAgregar = False
        Me.Dialogos1.DGPuedeEliminar = False
        Me.Dialogos1.DGScrolleable = False
        Me.Dialogos1.DP = Nothing
        Me.Dialogos1.DPNOTomarValPorDefecto = False
        Me.Dialogos1.DPParams = CType(resources.GetObject("Dialogos1.DPParams"), System.Collections.Generic.Dictionary(Of String, Object))
        Me.Dialogos1.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.Dialogos1.Dt = Nothing
        Me.Dialogos1.Estado = BaseForms.EstadosPanel.Imagen
        Me.Dialogos1.FastReport = Nothing
        Me.Dialogos1.FP = Nothing
        Me.Dialogos1.FPSinBoton = False
        Me.Dialogos1.Frm = Nothing
        Me.Dialogos1.Tex = Nothing
        Me.Dialogos1.Tipo = BaseForms.TiposDeDialogos.Consulta
        Me.Dialogos1.TipoGrilla = BaseForms.TiposDeGrillas.Consulta
        '
        'FrmArticulos
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = "FrmArticulos"
        Me.MinimumSize = New System.Drawing.Size(800, 600)
        Me.Name = "FrmArticulos"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Trebuchet MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Trebuchet MS", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "Articulos"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navDatos.ResumeLayout(False)
        CType(Me.pagDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagDatos.ResumeLayout(False)
        CType(Me.pagPrecios, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagPrecios.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        CType(Me.pagStock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagStock.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        CType(Me.pagListas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagListas.ResumeLayout(False)
        CType(Me.pagComposicion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagComposicion.ResumeLayout(False)
        Me.TLPComp.ResumeLayout(False)
        CType(Me.pagAplicaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagAplicaciones.ResumeLayout(False)
        CType(Me.pagFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagFamilias.ResumeLayout(False)
        CType(Me.navFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navFamilias.ResumeLayout(False)
        CType(Me.pagAtributos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagAtributos.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
