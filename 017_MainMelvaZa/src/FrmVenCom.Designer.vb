Imports BaseForms
Imports Krypton

Partial Class FrmVenCom
    Inherits BaseForms.FrmBase

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        TLP = New TableLayoutPanel()
        DPCta = New DataPanel()
        DPCom = New DataPanel()
        DPTot = New DataPanel()
        navDatos = New Navigator.KryptonNavigator()
        pagGeneral = New Navigator.KryptonPage()
        DPDatos = New DataPanel()
        pagValores = New Navigator.KryptonPage()
        DPVal = New DataPanel()
        pagPercep = New Navigator.KryptonPage()
        DGPercep = New Grilla()
        pagEfectivo = New Navigator.KryptonPage()
        DGEfe = New Grilla()
        pagTarjetas = New Navigator.KryptonPage()
        DGTar = New Grilla()
        pagTranfe = New Navigator.KryptonPage()
        DGTranfe = New Grilla()
        pagLogs = New Navigator.KryptonPage()
        lisLog = New Toolkit.KryptonListBox()
        BTGeneral = New Botonera()
        SplitArt = New Toolkit.KryptonSplitContainer()
        DGArt = New Grilla()
        DGComp = New Grilla()
        DataPanel3 = New DataPanel()
        Grilla2 = New Grilla()
        Grilla3 = New Grilla()
        CType(Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        TLP.SuspendLayout()
        CType(navDatos, ComponentModel.ISupportInitialize).BeginInit()
        navDatos.SuspendLayout()
        CType(pagGeneral, ComponentModel.ISupportInitialize).BeginInit()
        pagGeneral.SuspendLayout()
        CType(pagValores, ComponentModel.ISupportInitialize).BeginInit()
        pagValores.SuspendLayout()
        CType(pagPercep, ComponentModel.ISupportInitialize).BeginInit()
        pagPercep.SuspendLayout()
        CType(pagEfectivo, ComponentModel.ISupportInitialize).BeginInit()
        pagEfectivo.SuspendLayout()
        CType(pagTarjetas, ComponentModel.ISupportInitialize).BeginInit()
        pagTarjetas.SuspendLayout()
        CType(pagTranfe, ComponentModel.ISupportInitialize).BeginInit()
        pagTranfe.SuspendLayout()
        CType(pagLogs, ComponentModel.ISupportInitialize).BeginInit()
        pagLogs.SuspendLayout()
        CType(SplitArt, ComponentModel.ISupportInitialize).BeginInit()
        CType(SplitArt.Panel1, ComponentModel.ISupportInitialize).BeginInit()
        SplitArt.Panel1.SuspendLayout()
        CType(SplitArt.Panel2, ComponentModel.ISupportInitialize).BeginInit()
        SplitArt.Panel2.SuspendLayout()
        SplitArt.SuspendLayout()
        SuspendLayout()
        ' Panel1
        Panel1.Controls.Add(TLP)
        Panel1.Size = New Size(1008, 665)
        Panel1.TabIndex = 0
        ' TLP
        TLP.BackColor = Color.Transparent
        TLP.ColumnCount = 3
        TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 43.17356F))
        TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25.98347F))
        TLP.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 30.84297F))
        TLP.Controls.Add(DPCta, 0, 0)
        TLP.Controls.Add(DPCom, 1, 0)
        TLP.Controls.Add(DPTot, 2, 2)
        TLP.Controls.Add(navDatos, 0, 2)
        TLP.Controls.Add(BTGeneral, 2, 3)
        TLP.Controls.Add(SplitArt, 0, 1)
        TLP.Dock = DockStyle.Fill
        TLP.Location = New Point(0, 0)
        TLP.Margin = New Padding(0)
        TLP.Name = "TLP"
        TLP.RowCount = 4
        TLP.RowStyles.Add(New RowStyle(SizeType.Absolute, 150F))
        TLP.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TLP.RowStyles.Add(New RowStyle(SizeType.Absolute, 278F))
        TLP.RowStyles.Add(New RowStyle())
        TLP.RowStyles.Add(New RowStyle(SizeType.Absolute, 20F))
        TLP.Size = New Size(1008, 665)
        TLP.TabIndex = 3
        ' DPCta
        DPCta.BorderStyle = BorderStyle.FixedSingle
        DPCta.Caption = ""
        DPCta.Dock = DockStyle.Fill
        DPCta.Estado = BaseForms.EstadosPanel.Panel
        DPCta.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DPCta.GrillaEnlazada = Nothing
        DPCta.Location = New Point(3, 3)
        DPCta.Name = "DPCta"
        DPCta.Paleta = Nothing
        DPCta.Size = New Size(429, 144)
        DPCta.TabIndex = 0
        DPCta.TipoCabecera = Navigator.NavigatorMode.BarTabGroup
        ' DPCom
        DPCom.BorderStyle = BorderStyle.FixedSingle
        DPCom.Caption = ""
        TLP.SetColumnSpan(DPCom, 2)
        DPCom.Dock = DockStyle.Fill
        DPCom.Estado = BaseForms.EstadosPanel.Panel
        DPCom.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DPCom.GrillaEnlazada = Nothing
        DPCom.Location = New Point(438, 3)
        DPCom.Name = "DPCom"
        DPCom.Paleta = Nothing
        DPCom.Size = New Size(567, 144)
        DPCom.TabIndex = 1
        DPCom.TipoCabecera = Navigator.NavigatorMode.BarTabGroup
        ' DPTot
        DPTot.BorderStyle = BorderStyle.FixedSingle
        DPTot.Caption = "Totales"
        DPTot.Dock = DockStyle.Fill
        DPTot.Estado = BaseForms.EstadosPanel.Panel
        DPTot.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DPTot.GrillaEnlazada = Nothing
        DPTot.Location = New Point(699, 346)
        DPTot.Name = "DPTot"
        DPTot.Paleta = Nothing
        DPTot.Size = New Size(306, 272)
        DPTot.TabIndex = 4
        DPTot.TipoCabecera = Navigator.NavigatorMode.BarTabGroup
        ' navDatos
        navDatos.Bar.BarMapExtraText = Navigator.MapKryptonPageText.None
        navDatos.Bar.BarMapImage = Navigator.MapKryptonPageImage.Small
        navDatos.Bar.BarMapText = Navigator.MapKryptonPageText.TextTitle
        navDatos.Bar.BarMultiline = Navigator.BarMultiline.Multiline
        navDatos.Bar.BarOrientation = Toolkit.VisualOrientation.Left
        navDatos.Bar.CheckButtonStyle = Toolkit.ButtonStyle.Standalone
        navDatos.Bar.ItemAlignment = Toolkit.RelativePositionAlign.Near
        navDatos.Bar.ItemMaximumSize = New Size(200, 200)
        navDatos.Bar.ItemMinimumSize = New Size(20, 20)
        navDatos.Bar.ItemOrientation = Toolkit.ButtonOrientation.FixedTop
        navDatos.Bar.ItemSizing = Navigator.BarItemSizing.SameHeight
        navDatos.Bar.TabBorderStyle = Toolkit.TabBorderStyle.RoundedOutsizeMedium
        navDatos.Bar.TabStyle = Toolkit.TabStyle.HighProfile
        navDatos.Button.ButtonDisplayLogic = Navigator.ButtonDisplayLogic.NextPrevious
        navDatos.Button.CloseButtonAction = Navigator.CloseButtonAction.RemovePageAndDispose
        navDatos.Button.CloseButtonDisplay = Navigator.ButtonDisplay.Hide
        navDatos.Button.ContextButtonAction = Navigator.ContextButtonAction.SelectPage
        navDatos.Button.ContextButtonDisplay = Navigator.ButtonDisplay.Hide
        navDatos.Button.ContextMenuMapImage = Navigator.MapKryptonPageImage.Small
        navDatos.Button.ContextMenuMapText = Navigator.MapKryptonPageText.TextTitle
        navDatos.Button.NextButtonAction = Navigator.DirectionButtonAction.ModeAppropriateAction
        navDatos.Button.NextButtonDisplay = Navigator.ButtonDisplay.Logic
        navDatos.Button.PreviousButtonAction = Navigator.DirectionButtonAction.ModeAppropriateAction
        navDatos.Button.PreviousButtonDisplay = Navigator.ButtonDisplay.Logic
        TLP.SetColumnSpan(navDatos, 2)
        navDatos.ControlKryptonFormFeatures = False
        navDatos.Dock = DockStyle.Fill
        navDatos.Location = New Point(3, 346)
        navDatos.Name = "navDatos"
        navDatos.NavigatorMode = Navigator.NavigatorMode.BarCheckButtonGroupOutside
        navDatos.Owner = Nothing
        navDatos.PageBackStyle = Toolkit.PaletteBackStyle.ControlClient
        navDatos.Pages.AddRange(New Navigator.KryptonPage() {pagGeneral, pagValores, pagPercep, pagEfectivo, pagTarjetas, pagTranfe, pagLogs})
        TLP.SetRowSpan(navDatos, 2)
        navDatos.SelectedIndex = 0
        navDatos.Size = New Size(690, 316)
        navDatos.TabIndex = 9
        navDatos.Text = "KryptonNavigator1"
        ' pagGeneral
        pagGeneral.AutoHiddenSlideSize = New Size(200, 200)
        pagGeneral.Controls.Add(DPDatos)
        pagGeneral.Flags = 65534
        pagGeneral.LastVisibleSet = True
        pagGeneral.MinimumSize = New Size(50, 50)
        pagGeneral.Name = "pagGeneral"
        pagGeneral.Size = New Size(599, 314)
        pagGeneral.Text = "Compra"
        pagGeneral.ToolTipTitle = "Page ToolTip"
        pagGeneral.UniqueName = "5fae9b796e474411896dd38b156453ad"
        ' DPDatos
        DPDatos.BorderStyle = BorderStyle.FixedSingle
        DPDatos.Caption = ""
        DPDatos.Dock = DockStyle.Fill
        DPDatos.Estado = BaseForms.EstadosPanel.Panel
        DPDatos.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DPDatos.GrillaEnlazada = Nothing
        DPDatos.Location = New Point(0, 0)
        DPDatos.Name = "DPDatos"
        DPDatos.Paleta = Nothing
        DPDatos.Size = New Size(599, 314)
        DPDatos.TabIndex = 10
        DPDatos.TipoCabecera = Navigator.NavigatorMode.BarTabGroup
        ' pagValores
        pagValores.AutoHiddenSlideSize = New Size(200, 200)
        pagValores.Controls.Add(DPVal)
        pagValores.Flags = 65534
        pagValores.LastVisibleSet = True
        pagValores.MinimumSize = New Size(50, 50)
        pagValores.Name = "pagValores"
        pagValores.Size = New Size(596, 276)
        pagValores.Text = "Vales - Ctas Ctes - Dolary"
        pagValores.ToolTipTitle = "Page ToolTip"
        pagValores.UniqueName = "43f5bee0fe3346a6828ee58fee405c03"
        ' DPVal
        DPVal.BorderStyle = BorderStyle.FixedSingle
        DPVal.Caption = "Valores"
        DPVal.Dock = DockStyle.Fill
        DPVal.Estado = BaseForms.EstadosPanel.Panel
        DPVal.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DPVal.GrillaEnlazada = Nothing
        DPVal.Location = New Point(0, 0)
        DPVal.Name = "DPVal"
        DPVal.Paleta = Nothing
        DPVal.Size = New Size(596, 276)
        DPVal.TabIndex = 0
        DPVal.TipoCabecera = Navigator.NavigatorMode.BarTabGroup
        ' pagPercep
        pagPercep.AutoHiddenSlideSize = New Size(200, 200)
        pagPercep.Controls.Add(DGPercep)
        pagPercep.Flags = 65534
        pagPercep.LastVisibleSet = True
        pagPercep.MinimumSize = New Size(50, 50)
        pagPercep.Name = "pagPercep"
        pagPercep.Size = New Size(596, 276)
        pagPercep.Text = "Percepciones"
        pagPercep.ToolTipTitle = "Page ToolTip"
        pagPercep.UniqueName = "529b220090004908980e7dbacef0cff2"
        pagPercep.Visible = False
        ' DGPercep
        DGPercep.BorderStyle = BorderStyle.FixedSingle
        DGPercep.CalculaTotales = False
        DGPercep.ConPaginado = False
        DGPercep.Dock = DockStyle.Fill
        DGPercep.EnterComoTABConsulta = True
        DGPercep.EnterComoTABEdicion = True
        DGPercep.Even = Color.Empty
        DGPercep.FijarTitulo = False
        DGPercep.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGPercep.HuboCambios = False
        DGPercep.Location = New Point(0, 0)
        DGPercep.ModoPresentacion = False
        DGPercep.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGPercep.MostrarBuscador = True
        DGPercep.MostrarBuscadorAutomaticamente = True
        DGPercep.MostrarBuscadorEditable = False
        DGPercep.MuestraCabeceraDeFila = True
        DGPercep.Name = "DGPercep"
        DGPercep.OcultarColumnas = False
        DGPercep.Odd = Color.Empty
        DGPercep.PermitirReajustarTamañoFilas = True
        DGPercep.Pie = "Grilla"
        DGPercep.PieAlign = HorizontalAlignment.Center
        DGPercep.PuedeAgregar = True
        DGPercep.PuedeEliminar = True
        DGPercep.Scrolleable = False
        DGPercep.Size = New Size(596, 276)
        DGPercep.TabIndex = 0
        DGPercep.Tipo = BaseForms.TiposDeGrillas.Estandar
        DGPercep.Titulo = "Percepciones"
        DGPercep.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' pagEfectivo
        pagEfectivo.AutoHiddenSlideSize = New Size(200, 200)
        pagEfectivo.Controls.Add(DGEfe)
        pagEfectivo.Flags = 65534
        pagEfectivo.LastVisibleSet = True
        pagEfectivo.MinimumSize = New Size(50, 50)
        pagEfectivo.Name = "pagEfectivo"
        pagEfectivo.Size = New Size(599, 285)
        pagEfectivo.Text = "Efectivo"
        pagEfectivo.ToolTipTitle = "Page ToolTip"
        pagEfectivo.UniqueName = "d81c6d29acfb4ec195b71b1c9ca1cf31"
        ' DGEfe
        DGEfe.BorderStyle = BorderStyle.FixedSingle
        DGEfe.CalculaTotales = False
        DGEfe.ConPaginado = False
        DGEfe.Dock = DockStyle.Fill
        DGEfe.EnterComoTABConsulta = True
        DGEfe.EnterComoTABEdicion = True
        DGEfe.Even = Color.Empty
        DGEfe.FijarTitulo = False
        DGEfe.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGEfe.HuboCambios = False
        DGEfe.Location = New Point(0, 0)
        DGEfe.ModoPresentacion = False
        DGEfe.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGEfe.MostrarBuscador = True
        DGEfe.MostrarBuscadorAutomaticamente = True
        DGEfe.MostrarBuscadorEditable = False
        DGEfe.MuestraCabeceraDeFila = True
        DGEfe.Name = "DGEfe"
        DGEfe.OcultarColumnas = False
        DGEfe.Odd = Color.Empty
        DGEfe.PermitirReajustarTamañoFilas = True
        DGEfe.Pie = "Grilla"
        DGEfe.PieAlign = HorizontalAlignment.Center
        DGEfe.PuedeAgregar = True
        DGEfe.PuedeEliminar = True
        DGEfe.Scrolleable = False
        DGEfe.Size = New Size(599, 285)
        DGEfe.TabIndex = 0
        DGEfe.Tipo = BaseForms.TiposDeGrillas.Estandar
        DGEfe.Titulo = "Efectivo"
        DGEfe.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' pagTarjetas
        pagTarjetas.AutoHiddenSlideSize = New Size(200, 200)
        pagTarjetas.Controls.Add(DGTar)
        pagTarjetas.Flags = 65534
        pagTarjetas.LastVisibleSet = True
        pagTarjetas.MinimumSize = New Size(50, 50)
        pagTarjetas.Name = "pagTarjetas"
        pagTarjetas.Size = New Size(599, 285)
        pagTarjetas.Text = "Tarjetas"
        pagTarjetas.ToolTipTitle = "Page ToolTip"
        pagTarjetas.UniqueName = "a0c01a0d1c8849b2992fb99d7ad512d3"
        ' DGTar
        DGTar.BorderStyle = BorderStyle.FixedSingle
        DGTar.CalculaTotales = False
        DGTar.ConPaginado = False
        DGTar.Dock = DockStyle.Fill
        DGTar.EnterComoTABConsulta = True
        DGTar.EnterComoTABEdicion = True
        DGTar.Even = Color.Empty
        DGTar.FijarTitulo = False
        DGTar.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGTar.HuboCambios = False
        DGTar.Location = New Point(0, 0)
        DGTar.ModoPresentacion = False
        DGTar.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGTar.MostrarBuscador = True
        DGTar.MostrarBuscadorAutomaticamente = True
        DGTar.MostrarBuscadorEditable = False
        DGTar.MuestraCabeceraDeFila = True
        DGTar.Name = "DGTar"
        DGTar.OcultarColumnas = False
        DGTar.Odd = Color.Empty
        DGTar.PermitirReajustarTamañoFilas = True
        DGTar.Pie = "Grilla"
        DGTar.PieAlign = HorizontalAlignment.Center
        DGTar.PuedeAgregar = True
        DGTar.PuedeEliminar = True
        DGTar.Scrolleable = False
        DGTar.Size = New Size(599, 285)
        DGTar.TabIndex = 0
        DGTar.Tipo = BaseForms.TiposDeGrillas.Estandar
        DGTar.Titulo = "Tarjetas de Credito"
        DGTar.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' pagTranfe
        pagTranfe.AutoHiddenSlideSize = New Size(200, 200)
        pagTranfe.Controls.Add(DGTranfe)
        pagTranfe.Flags = 65534
        pagTranfe.LastVisibleSet = True
        pagTranfe.MinimumSize = New Size(150, 50)
        pagTranfe.Name = "pagTranfe"
        pagTranfe.Size = New Size(599, 285)
        pagTranfe.Text = "Transferencias"
        pagTranfe.ToolTipTitle = "Page ToolTip"
        pagTranfe.UniqueName = "d98f4034e953474eb656ddf3a71fd370"
        ' DGTranfe
        DGTranfe.BorderStyle = BorderStyle.FixedSingle
        DGTranfe.CalculaTotales = False
        DGTranfe.ConPaginado = False
        DGTranfe.Dock = DockStyle.Fill
        DGTranfe.EnterComoTABConsulta = True
        DGTranfe.EnterComoTABEdicion = True
        DGTranfe.Even = Color.Empty
        DGTranfe.FijarTitulo = False
        DGTranfe.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGTranfe.HuboCambios = False
        DGTranfe.Location = New Point(0, 0)
        DGTranfe.ModoPresentacion = False
        DGTranfe.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGTranfe.MostrarBuscador = True
        DGTranfe.MostrarBuscadorAutomaticamente = True
        DGTranfe.MostrarBuscadorEditable = False
        DGTranfe.MuestraCabeceraDeFila = True
        DGTranfe.Name = "DGTranfe"
        DGTranfe.OcultarColumnas = False
        DGTranfe.Odd = Color.Empty
        DGTranfe.PermitirReajustarTamañoFilas = True
        DGTranfe.Pie = "Grilla"
        DGTranfe.PieAlign = HorizontalAlignment.Center
        DGTranfe.PuedeAgregar = True
        DGTranfe.PuedeEliminar = True
        DGTranfe.Scrolleable = False
        DGTranfe.Size = New Size(599, 285)
        DGTranfe.TabIndex = 3
        DGTranfe.Tipo = BaseForms.TiposDeGrillas.Estandar
        DGTranfe.Titulo = "Transferencias"
        DGTranfe.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' pagLogs
        pagLogs.AutoHiddenSlideSize = New Size(200, 200)
        pagLogs.Controls.Add(lisLog)
        pagLogs.Flags = 65534
        pagLogs.LastVisibleSet = True
        pagLogs.MinimumSize = New Size(50, 50)
        pagLogs.Name = "pagLogs"
        pagLogs.Size = New Size(603, 276)
        pagLogs.Text = "Logs"
        pagLogs.ToolTipTitle = "Page ToolTip"
        pagLogs.UniqueName = "58c7626919864b16841a684a4c923b83"
        ' lisLog
        lisLog.Dock = DockStyle.Fill
        lisLog.Location = New Point(0, 0)
        lisLog.Name = "lisLog"
        lisLog.Size = New Size(603, 276)
        lisLog.TabIndex = 0
        ' BTGeneral
        BTGeneral.Alineado = FlowDirection.LeftToRight
        BTGeneral.Anchor = AnchorStyles.None
        BTGeneral.AutoSize = True
        BTGeneral.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTGeneral.BackColor = Color.Transparent
        BTGeneral.Location = New Point(729, 622)
        BTGeneral.Margin = New Padding(1)
        BTGeneral.MinimumSize = New Size(162, 34)
        BTGeneral.Name = ""
        BTGeneral.Padding = New Padding(1)
        BTGeneral.Size = New Size(246, 42)
        BTGeneral.TabIndex = 8
        BTGeneral.Tag = "Grilla"
        BTGeneral.Tipo = BaseForms.TiposDeBotoneras.BarraEstandar
        ' SplitArt
        TLP.SetColumnSpan(SplitArt, 3)
        SplitArt.Cursor = Cursors.Default
        SplitArt.Dock = DockStyle.Fill
        SplitArt.Location = New Point(3, 153)
        SplitArt.Name = "SplitArt"
        ' SplitArt.Panel1
        SplitArt.Panel1.Controls.Add(DGArt)
        ' SplitArt.Panel2
        SplitArt.Panel2.Controls.Add(DGComp)
        SplitArt.Size = New Size(1002, 187)
        SplitArt.SplitterDistance = 682
        SplitArt.TabIndex = 10
        ' DGArt
        DGArt.BackColor = Color.Transparent
        DGArt.BorderStyle = BorderStyle.FixedSingle
        DGArt.CalculaTotales = False
        DGArt.ConPaginado = False
        DGArt.Dock = DockStyle.Fill
        DGArt.EnterComoTABConsulta = True
        DGArt.EnterComoTABEdicion = True
        DGArt.Even = Color.Empty
        DGArt.FijarTitulo = False
        DGArt.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGArt.HuboCambios = False
        DGArt.Location = New Point(0, 0)
        DGArt.ModoPresentacion = False
        DGArt.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGArt.MostrarBuscador = True
        DGArt.MostrarBuscadorAutomaticamente = True
        DGArt.MostrarBuscadorEditable = False
        DGArt.MuestraCabeceraDeFila = True
        DGArt.Name = "DGArt"
        DGArt.OcultarColumnas = False
        DGArt.Odd = Color.Empty
        DGArt.PermitirReajustarTamañoFilas = True
        DGArt.Pie = "Grilla"
        DGArt.PieAlign = HorizontalAlignment.Center
        DGArt.PuedeAgregar = True
        DGArt.PuedeEliminar = True
        DGArt.Scrolleable = False
        DGArt.Size = New Size(682, 187)
        DGArt.TabIndex = 2
        DGArt.Tag = "Grilla"
        DGArt.Tipo = BaseForms.TiposDeGrillas.Estandar
        DGArt.Titulo = "Grilla"
        DGArt.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' DGComp
        DGComp.BackColor = Color.Transparent
        DGComp.BorderStyle = BorderStyle.FixedSingle
        DGComp.CalculaTotales = False
        DGComp.ConPaginado = False
        DGComp.Dock = DockStyle.Fill
        DGComp.EnterComoTABConsulta = True
        DGComp.EnterComoTABEdicion = True
        DGComp.Even = Color.Empty
        DGComp.FijarTitulo = False
        DGComp.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DGComp.HuboCambios = False
        DGComp.Location = New Point(0, 0)
        DGComp.ModoPresentacion = False
        DGComp.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DGComp.MostrarBuscador = True
        DGComp.MostrarBuscadorAutomaticamente = True
        DGComp.MostrarBuscadorEditable = False
        DGComp.MuestraCabeceraDeFila = True
        DGComp.Name = "DGComp"
        DGComp.OcultarColumnas = False
        DGComp.Odd = Color.Empty
        DGComp.PermitirReajustarTamañoFilas = True
        DGComp.Pie = "Grilla"
        DGComp.PieAlign = HorizontalAlignment.Center
        DGComp.PuedeAgregar = True
        DGComp.PuedeEliminar = True
        DGComp.Scrolleable = False
        DGComp.Size = New Size(315, 187)
        DGComp.TabIndex = 0
        DGComp.Tipo = BaseForms.TiposDeGrillas.Estandar
        DGComp.Titulo = "Grilla"
        DGComp.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' DataPanel3
        DataPanel3.BorderStyle = BorderStyle.FixedSingle
        DataPanel3.Caption = "Artículos"
        DataPanel3.Dock = DockStyle.Fill
        DataPanel3.Estado = BaseForms.EstadosPanel.Panel
        DataPanel3.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DataPanel3.GrillaEnlazada = Nothing
        DataPanel3.Location = New Point(0, 0)
        DataPanel3.Name = "DataPanel3"
        DataPanel3.Paleta = Nothing
        DataPanel3.Size = New Size(672, 152)
        DataPanel3.TabIndex = 2
        DataPanel3.TipoCabecera = Navigator.NavigatorMode.BarTabGroup
        ' Grilla2
        Grilla2.BorderStyle = BorderStyle.FixedSingle
        Grilla2.CalculaTotales = False
        Grilla2.ConPaginado = False
        Grilla2.Dock = DockStyle.Fill
        Grilla2.EnterComoTABConsulta = True
        Grilla2.EnterComoTABEdicion = True
        Grilla2.Even = Color.Empty
        Grilla2.FijarTitulo = False
        Grilla2.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Grilla2.HuboCambios = False
        Grilla2.Location = New Point(0, 0)
        Grilla2.ModoPresentacion = False
        Grilla2.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        Grilla2.MostrarBuscador = True
        Grilla2.MostrarBuscadorAutomaticamente = True
        Grilla2.MostrarBuscadorEditable = False
        Grilla2.MuestraCabeceraDeFila = True
        Grilla2.Name = "Grilla2"
        Grilla2.OcultarColumnas = False
        Grilla2.Odd = Color.Empty
        Grilla2.PermitirReajustarTamañoFilas = True
        Grilla2.Pie = "Grilla"
        Grilla2.PieAlign = HorizontalAlignment.Center
        Grilla2.PuedeAgregar = True
        Grilla2.PuedeEliminar = True
        Grilla2.Scrolleable = False
        Grilla2.Size = New Size(521, 155)
        Grilla2.TabIndex = 2
        Grilla2.Tag = "Grilla"
        Grilla2.Tipo = BaseForms.TiposDeGrillas.Estandar
        Grilla2.Titulo = "Grilla"
        Grilla2.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' Grilla3
        Grilla3.BorderStyle = BorderStyle.FixedSingle
        Grilla3.CalculaTotales = False
        Grilla3.ConPaginado = False
        Grilla3.Dock = DockStyle.Fill
        Grilla3.EnterComoTABConsulta = True
        Grilla3.EnterComoTABEdicion = True
        Grilla3.Even = Color.Empty
        Grilla3.FijarTitulo = False
        Grilla3.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Grilla3.HuboCambios = False
        Grilla3.Location = New Point(0, 0)
        Grilla3.ModoPresentacion = False
        Grilla3.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        Grilla3.MostrarBuscador = True
        Grilla3.MostrarBuscadorAutomaticamente = True
        Grilla3.MostrarBuscadorEditable = False
        Grilla3.MuestraCabeceraDeFila = True
        Grilla3.Name = "Grilla3"
        Grilla3.OcultarColumnas = False
        Grilla3.Odd = Color.Empty
        Grilla3.PermitirReajustarTamañoFilas = True
        Grilla3.Pie = "Grilla"
        Grilla3.PieAlign = HorizontalAlignment.Center
        Grilla3.PuedeAgregar = True
        Grilla3.PuedeEliminar = True
        Grilla3.Scrolleable = False
        Grilla3.Size = New Size(521, 155)
        Grilla3.TabIndex = 2
        Grilla3.Tag = "Grilla"
        Grilla3.Tipo = BaseForms.TiposDeGrillas.Estandar
        Grilla3.Titulo = "Grilla"
        Grilla3.TituloAlign = Toolkit.PaletteRelativeAlign.Center
        ' FrmVenCom
        ClientSize = New Size(1008, 689)
        Estado_Info = "NO EDITAR: FrmVenCom"
        KeyPreview = True
        MinimumSize = New Size(1024, 728)
        Name = "FrmVenCom"
        StateCommon.Header.Content.LongText.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        StateCommon.Header.Content.ShortText.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Text = "Módulo de ventas"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TLP.ResumeLayout(False)
        TLP.PerformLayout()
        CType(navDatos, ComponentModel.ISupportInitialize).EndInit()
        navDatos.ResumeLayout(False)
        CType(pagGeneral, ComponentModel.ISupportInitialize).EndInit()
        pagGeneral.ResumeLayout(False)
        CType(pagValores, ComponentModel.ISupportInitialize).EndInit()
        pagValores.ResumeLayout(False)
        CType(pagPercep, ComponentModel.ISupportInitialize).EndInit()
        pagPercep.ResumeLayout(False)
        CType(pagEfectivo, ComponentModel.ISupportInitialize).EndInit()
        pagEfectivo.ResumeLayout(False)
        CType(pagTarjetas, ComponentModel.ISupportInitialize).EndInit()
        pagTarjetas.ResumeLayout(False)
        CType(pagTranfe, ComponentModel.ISupportInitialize).EndInit()
        pagTranfe.ResumeLayout(False)
        CType(pagLogs, ComponentModel.ISupportInitialize).EndInit()
        pagLogs.ResumeLayout(False)
        CType(SplitArt.Panel1, ComponentModel.ISupportInitialize).EndInit()
        SplitArt.Panel1.ResumeLayout(False)
        CType(SplitArt.Panel2, ComponentModel.ISupportInitialize).EndInit()
        SplitArt.Panel2.ResumeLayout(False)
        CType(SplitArt, ComponentModel.ISupportInitialize).EndInit()
        SplitArt.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

End Class
