<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBuscarConAtributos
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.navDatos = New Krypton.Navigator.KryptonNavigator()
        Me.pagAplicaciones = New Krypton.Navigator.KryptonPage()
        Me.DGAplicaciones = New BaseForms.Grilla()
        Me.pagFamilias = New Krypton.Navigator.KryptonPage()
        Me.navFamilias = New Krypton.Navigator.KryptonNavigator()
        Me.DPFiltros = New BaseForms.FilterPanel()
        Me.DG = New BaseForms.Grilla()
        Me.FPAtributos = New BaseForms.FilterPanel()
        Me.PB = New System.Windows.Forms.PictureBox()
        Me.DPDatosAtributos = New BaseForms.DataPanel()
        Me.pagComposicion = New Krypton.Navigator.KryptonPage()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navDatos.SuspendLayout()
        CType(Me.pagAplicaciones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagAplicaciones.SuspendLayout()
        CType(Me.pagFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pagFamilias.SuspendLayout()
        CType(Me.navFamilias, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.navFamilias.SuspendLayout()
        CType(Me.PB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pagComposicion, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TableLayoutPanel1)
        Me.Panel1.Size = New System.Drawing.Size(1274, 829)
        Me.Panel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 404.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 42.64368!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 57.35632!))
        Me.TableLayoutPanel1.Controls.Add(Me.navDatos, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.DPFiltros, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DG, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FPAtributos, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.PB, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DPDatosAtributos, 1, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 29.41176!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 357.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 70.58824!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1274, 829)
        Me.TableLayoutPanel1.TabIndex = 0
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
        Me.navDatos.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navDatos.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.navDatos.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navDatos.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.navDatos.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.navDatos.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navDatos.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navDatos.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navDatos.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navDatos.ControlKryptonFormFeatures = False
        Me.navDatos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navDatos.Location = New System.Drawing.Point(778, 498)
        Me.navDatos.Name = "navDatos"
        Me.navDatos.NavigatorMode = Krypton.Navigator.NavigatorMode.BarCheckButtonGroupOutside
        Me.navDatos.Owner = Nothing
        Me.navDatos.PageBackStyle = Krypton.Toolkit.PaletteBackStyle.ControlClient
        Me.navDatos.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.pagFamilias, Me.pagAplicaciones})
        Me.navDatos.SelectedIndex = 0
        Me.navDatos.Size = New System.Drawing.Size(493, 328)
        Me.navDatos.TabIndex = 7
        Me.navDatos.Text = "KryptonNavigator2"
        '
        'pagAplicaciones
        '
        Me.pagAplicaciones.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagAplicaciones.Controls.Add(Me.DGAplicaciones)
        Me.pagAplicaciones.Flags = 65534
        Me.pagAplicaciones.LastVisibleSet = True
        Me.pagAplicaciones.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagAplicaciones.Name = "pagAplicaciones"
        Me.pagAplicaciones.Size = New System.Drawing.Size(412, 326)
        Me.pagAplicaciones.Text = "APLICACIONES"
        Me.pagAplicaciones.ToolTipTitle = "Page ToolTip"
        Me.pagAplicaciones.UniqueName = "8d51d474dab34b59b0838c0d6c6a278a"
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
        Me.DGAplicaciones.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.DGAplicaciones.Size = New System.Drawing.Size(412, 326)
        Me.DGAplicaciones.TabIndex = 1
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
        Me.pagFamilias.Size = New System.Drawing.Size(412, 326)
        Me.pagFamilias.Text = "FAMILIAS"
        Me.pagFamilias.ToolTipTitle = "Page ToolTip"
        Me.pagFamilias.UniqueName = "e5cd43de2b8e4eaf9783f76fd549297f"
        '
        'navFamilias
        '
        Me.navFamilias.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.navFamilias.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.None
        Me.navFamilias.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.navFamilias.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.navFamilias.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navFamilias.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.navFamilias.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.navFamilias.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navFamilias.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navFamilias.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.navFamilias.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.navFamilias.ControlKryptonFormFeatures = False
        Me.navFamilias.Dock = System.Windows.Forms.DockStyle.Fill
        Me.navFamilias.Location = New System.Drawing.Point(0, 0)
        Me.navFamilias.Name = "navFamilias"
        Me.navFamilias.NavigatorMode = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.navFamilias.Owner = Nothing
        Me.navFamilias.PageBackStyle = Krypton.Toolkit.PaletteBackStyle.ControlClient
        Me.navFamilias.Size = New System.Drawing.Size(412, 326)
        Me.navFamilias.TabIndex = 1
        Me.navFamilias.Text = "KryptonNavigator2"
        '
        'DPFiltros
        '
        Me.DPFiltros.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DPFiltros, 3)
        Me.DPFiltros.ConAsistente = False
        Me.DPFiltros.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPFiltros.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPFiltros.Location = New System.Drawing.Point(3, 3)
        Me.DPFiltros.Name = "DPFiltros"
        Me.DPFiltros.SinBoton = False
        Me.DPFiltros.Size = New System.Drawing.Size(1268, 132)
        Me.DPFiltros.SolapaActiva = "tsupFiltros"
        Me.DPFiltros.TabIndex = 2
        Me.DPFiltros.Titulo = "tsupFiltros"
        '
        'DG
        '
        Me.DG.AutoScroll = True
        Me.DG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DG.CalculaTotales = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.DG, 2)
        Me.DG.ConPaginado = False
        Me.DG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DG.EnterComoTABConsulta = True
        Me.DG.EnterComoTABEdicion = True
        Me.DG.Even = System.Drawing.Color.Empty
        Me.DG.FijarTitulo = False
        Me.DG.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DG.HuboCambios = False
        Me.DG.Location = New System.Drawing.Point(407, 141)
        Me.DG.ModoPresentacion = False
        Me.DG.ModoSeleccion = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.DG.MostrarBuscador = True
        Me.DG.MostrarBuscadorAutomaticamente = True
        Me.DG.MostrarBuscadorEditable = False
        Me.DG.MuestraCabeceraDeFila = True
        Me.DG.Name = "DG"
        Me.DG.OcultarColumnas = False
        Me.DG.Odd = System.Drawing.Color.Empty
        Me.DG.PermitirReajustarTamañoFilas = True
        Me.DG.Pie = ""
        Me.DG.PieAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.DG.PuedeAgregar = True
        Me.DG.PuedeEliminar = True
        Me.DG.Scrolleable = False
        Me.DG.Size = New System.Drawing.Size(864, 351)
        Me.DG.TabIndex = 1
        Me.DG.Tag = ""
        Me.DG.Tipo = BaseForms.TiposDeGrillas.Consulta
        Me.DG.Titulo = ""
        Me.DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        '
        'FPAtributos
        '
        Me.FPAtributos.Bloqueado = False
        Me.FPAtributos.ConAsistente = False
        Me.FPAtributos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FPAtributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FPAtributos.Location = New System.Drawing.Point(3, 498)
        Me.FPAtributos.Name = "FPAtributos"
        Me.FPAtributos.SinBoton = False
        Me.FPAtributos.Size = New System.Drawing.Size(398, 328)
        Me.FPAtributos.SolapaActiva = ""
        Me.FPAtributos.TabIndex = 3
        Me.FPAtributos.Tag = "ParaSistFacil"
        Me.FPAtributos.Titulo = ""
        '
        'PB
        '
        Me.PB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PB.Location = New System.Drawing.Point(3, 141)
        Me.PB.Name = "PB"
        Me.PB.Size = New System.Drawing.Size(398, 351)
        Me.PB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB.TabIndex = 4
        Me.PB.TabStop = False
        '
        'DPDatosAtributos
        '
        Me.DPDatosAtributos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DPDatosAtributos.Caption = "DATOS CARACTERISTICOS"
        Me.DPDatosAtributos.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DPDatosAtributos.Estado = BaseForms.EstadosPanel.Oportunidad
        Me.DPDatosAtributos.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DPDatosAtributos.GrillaEnlazada = Nothing
        Me.DPDatosAtributos.Location = New System.Drawing.Point(407, 498)
        Me.DPDatosAtributos.Name = "DPDatosAtributos"
        Me.DPDatosAtributos.Paleta = Nothing
        Me.DPDatosAtributos.Size = New System.Drawing.Size(365, 328)
        Me.DPDatosAtributos.TabIndex = 5
        Me.DPDatosAtributos.Tag = ""
        Me.DPDatosAtributos.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        '
        'pagComposicion
        '
        Me.pagComposicion.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.pagComposicion.Flags = 65534
        Me.pagComposicion.LastVisibleSet = True
        Me.pagComposicion.MinimumSize = New System.Drawing.Size(50, 50)
        Me.pagComposicion.Name = "pagComposicion"
        Me.pagComposicion.Size = New System.Drawing.Size(928, 50)
        Me.pagComposicion.Text = "Datos Caracteristicos"
        Me.pagComposicion.ToolTipTitle = "Page ToolTip"
        Me.pagComposicion.UniqueName = "D58BE789571641A284A02C0095E398BB"
        '
        'FrmBuscarConAtributos
        '
        Me.ClientSize = New System.Drawing.Size(1274, 853)
        Me.Estado_Info = "CONSULTAR"
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBuscarConAtributos"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = "ARTICULOS - BUSCAR CON ATRIBUTOS"
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.navDatos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navDatos.ResumeLayout(False)
        CType(Me.pagAplicaciones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagAplicaciones.ResumeLayout(False)
        CType(Me.pagFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pagFamilias.ResumeLayout(False)
        CType(Me.navFamilias, System.ComponentModel.ISupportInitialize).EndInit()
        Me.navFamilias.ResumeLayout(False)
        CType(Me.PB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pagComposicion, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents DPFiltros As BaseForms.FilterPanel
    Friend WithEvents FPAtributos As BaseForms.FilterPanel
    Friend WithEvents PB As PictureBox
    Friend WithEvents DPDatosAtributos As BaseForms.DataPanel
    Friend WithEvents pagComposicion As Krypton.Navigator.KryptonPage
    Friend WithEvents navDatos As Krypton.Navigator.KryptonNavigator
    Friend WithEvents pagAplicaciones As Krypton.Navigator.KryptonPage
    Friend WithEvents pagFamilias As Krypton.Navigator.KryptonPage
    Friend WithEvents navFamilias As Krypton.Navigator.KryptonNavigator
    Friend WithEvents DGAplicaciones As BaseForms.Grilla
End Class
