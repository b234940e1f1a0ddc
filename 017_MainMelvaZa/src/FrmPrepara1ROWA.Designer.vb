<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmPrepara1ROWA
    Inherits BaseForms.FrmBase

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FrmPrepara1ROWA))
        TableLayoutPanel1 = New TableLayoutPanel()
        BTOpciones = New BaseForms.Botonera()
        BTGeneral = New BaseForms.Botonera()
        DP = New BaseForms.DataPanel()
        txtInfo = New Krypton.Toolkit.KryptonTextBox()
        DG = New BaseForms.Grilla()
        FastReportes1 = New BaseForms.FastReportes(components)
        Dialog = New BaseForms.Dialogos(components)
        CType(Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(TableLayoutPanel1)
        Panel1.Size = New Size(984, 496)
        Panel1.TabIndex = 0
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.BackColor = Color.Transparent
        TableLayoutPanel1.ColumnCount = 3
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 35.28246F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 26.46184F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 38.2557F))
        TableLayoutPanel1.Controls.Add(BTOpciones, 0, 3)
        TableLayoutPanel1.Controls.Add(BTGeneral, 2, 3)
        TableLayoutPanel1.Controls.Add(DP, 0, 0)
        TableLayoutPanel1.Controls.Add(txtInfo, 1, 1)
        TableLayoutPanel1.Controls.Add(DG, 0, 1)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 4
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 34.63687F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 65.36313F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(984, 496)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' BTOpciones
        ' 
        BTOpciones.Alineado = FlowDirection.LeftToRight
        BTOpciones.AutoSize = True
        BTOpciones.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTOpciones.BackColor = Color.Transparent
        TableLayoutPanel1.SetColumnSpan(BTOpciones, 2)
        BTOpciones.Location = New Point(1, 452)
        BTOpciones.Margin = New Padding(1)
        BTOpciones.MinimumSize = New Size(162, 34)
        BTOpciones.Name = "BTOpciones"
        BTOpciones.Padding = New Padding(1)
        BTOpciones.Size = New Size(246, 42)
        BTOpciones.TabIndex = 6
        BTOpciones.Tipo = BaseForms.TiposDeBotoneras.Transparentes
        ' 
        ' BTGeneral
        ' 
        BTGeneral.Alineado = FlowDirection.RightToLeft
        BTGeneral.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        BTGeneral.AutoSize = True
        BTGeneral.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTGeneral.BackColor = Color.Transparent
        BTGeneral.FlowDirection = FlowDirection.RightToLeft
        BTGeneral.Location = New Point(737, 452)
        BTGeneral.Margin = New Padding(1)
        BTGeneral.MinimumSize = New Size(162, 34)
        BTGeneral.Name = "BTGeneral"
        BTGeneral.Padding = New Padding(1)
        BTGeneral.Size = New Size(246, 42)
        BTGeneral.TabIndex = 7
        BTGeneral.Tipo = BaseForms.TiposDeBotoneras.Transparentes
        ' 
        ' DP
        ' 
        DP.BorderStyle = BorderStyle.FixedSingle
        DP.Caption = ""
        TableLayoutPanel1.SetColumnSpan(DP, 3)
        DP.Dock = DockStyle.Fill
        DP.Estado = BaseForms.EstadosPanel.Consultado
        DP.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DP.GrillaEnlazada = Nothing
        DP.Location = New Point(3, 3)
        DP.Name = "DP"
        DP.Paleta = Nothing
        DP.Size = New Size(978, 120)
        DP.TabIndex = 5
        DP.TipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        ' 
        ' txtInfo
        ' 
        TableLayoutPanel1.SetColumnSpan(txtInfo, 2)
        txtInfo.Dock = DockStyle.Fill
        txtInfo.Location = New Point(350, 129)
        txtInfo.Multiline = True
        txtInfo.Name = "txtInfo"
        txtInfo.ReadOnly = True
        TableLayoutPanel1.SetRowSpan(txtInfo, 2)
        txtInfo.ScrollBars = ScrollBars.Vertical
        txtInfo.Size = New Size(631, 319)
        txtInfo.TabIndex = 10
        txtInfo.Text = ""
        ' 
        ' DG
        ' 
        DG.BorderStyle = BorderStyle.FixedSingle
        DG.CalculaTotales = False
        DG.ConPaginado = False
        DG.Dock = DockStyle.Fill
        DG.EnterComoTABConsulta = True
        DG.EnterComoTABEdicion = True
        DG.Even = Color.Empty
        DG.FijarTitulo = False
        DG.Font = New Font("Segoe UI", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        DG.HuboCambios = False
        DG.Location = New Point(3, 129)
        DG.ModoPresentacion = False
        DG.ModoSeleccion = DataGridViewSelectionMode.CellSelect
        DG.MostrarBuscador = True
        DG.MostrarBuscadorAutomaticamente = True
        DG.MostrarBuscadorEditable = False
        DG.MuestraCabeceraDeFila = True
        DG.Name = "DG"
        DG.OcultarColumnas = False
        DG.Odd = Color.Empty
        DG.PermitirReajustarTamañoFilas = True
        DG.Pie = ""
        DG.PieAlign = HorizontalAlignment.Center
        DG.PuedeAgregar = True
        DG.PuedeEliminar = True
        TableLayoutPanel1.SetRowSpan(DG, 2)
        DG.Scrolleable = False
        DG.Size = New Size(341, 319)
        DG.TabIndex = 9
        DG.Tipo = BaseForms.TiposDeGrillas.DataGridView_Estatica_Cabecera_Fecha_Importe
        DG.Titulo = ""
        DG.TituloAlign = Krypton.Toolkit.PaletteRelativeAlign.Center
        ' 
        ' FastReportes1
        ' 
        FastReportes1.Tipo = BaseForms.TiposDeReportes.GrillaSimple
        ' 
        ' Dialog
        ' 
        Dialog.Altura = 500
        Dialog.Ancho = 500
        Dialog.BTOpciones = Nothing
        Dialog.ConBotonera = False
        Dialog.DG = Nothing
        Dialog.DGPuedeAgregar = False
        Dialog.DGPuedeEliminar = False
        Dialog.DGScrolleable = False
        Dialog.DP = Nothing
        Dialog.DPNOTomarValPorDefecto = False
        Dialog.DPParams = CType(resources.GetObject("Dialog.DPParams"), Dictionary(Of String, Object))
        Dialog.DPTipoCabecera = Krypton.Navigator.NavigatorMode.BarTabGroup
        Dialog.Dt = Nothing
        Dialog.Estado = BaseForms.EstadosPanel.Abierto_ConsultaConFiltro
        Dialog.FastReport = Nothing
        Dialog.FP = Nothing
        Dialog.FPSinBoton = False
        Dialog.Frm = Nothing
        Dialog.Tex = Nothing
        Dialog.Tipo = BaseForms.TiposDeDialogos.MantenimientoTablasSimples
        Dialog.TipoGrilla = BaseForms.TiposDeGrillas.DataGridView_Estatica_Cabecera_Fecha_Importe
        ' 
        ' FrmPrepara1ROWA
        ' 
        ClientSize = New Size(984, 520)
        Estado_Info = ""
        Name = "FrmPrepara1ROWA"
        StateCommon.Header.Content.LongText.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        StateCommon.Header.Content.ShortText.Font = New Font("Segoe UI", 11.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Text = "Prepalienrot"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents FastReportes1 As BaseForms.FastReportes
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents Dialog As BaseForms.Dialogos
    Friend WithEvents BTGeneral As BaseForms.Botonera

    Friend WithEvents txtInfo As Krypton.Toolkit.KryptonTextBox
End Class
