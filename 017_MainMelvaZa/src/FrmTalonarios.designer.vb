Imports BaseForms
Imports SylaVel
Imports Comunes

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTalonarios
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
        components = New ComponentModel.Container()
        TableLayoutPanel1 = New TableLayoutPanel()
        FP = New BaseForms.FilterPanel()
        DG = New BaseForms.Grilla()
        DP = New BaseForms.DataPanel()
        BTOpciones = New BaseForms.Botonera()
        BTGeneral = New BaseForms.Botonera()
        Crud1 = New BaseForms.CRUD(components)
        CType(Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(TableLayoutPanel1)
        Panel1.Size = New Size(1008, 665)
        Panel1.TabIndex = 0
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.BackColor = Color.Transparent
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 37.5F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 62.5F))
        TableLayoutPanel1.Controls.Add(FP, 0, 0)
        TableLayoutPanel1.Controls.Add(DG, 0, 1)
        TableLayoutPanel1.Controls.Add(DP, 1, 1)
        TableLayoutPanel1.Controls.Add(BTOpciones, 0, 2)
        TableLayoutPanel1.Controls.Add(BTGeneral, 1, 2)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(1008, 665)
        TableLayoutPanel1.TabIndex = 3
        ' 
        ' FP
        ' 
        FP.Bloqueado = False
        TableLayoutPanel1.SetColumnSpan(FP, 2)
        FP.ConAsistente = False
        FP.Dock = DockStyle.Fill
        FP.Location = New Point(3, 3)
        FP.Name = "FP"
        FP.SinBoton = False
        FP.Size = New Size(1002, 103)
        FP.TabIndex = 0
        FP.Tag = ""
        FP.Titulo = "Talonarios"
        ' 
        ' DG
        ' 
        DG.BorderStyle = BorderStyle.FixedSingle
        DG.Dock = DockStyle.Fill
        DG.EnterComoTABConsulta = True
        DG.EnterComoTABEdicion = True
        DG.Even = Color.Empty
        DG.HuboCambios = False
        DG.Location = New Point(3, 112)
        DG.ModoPresentacion = False
        DG.Name = "DG"
        DG.OcultarColumnas = False
        DG.Odd = Color.Empty
        DG.Pie = ""
        DG.PuedeAgregar = True
        DG.PuedeEliminar = True
        DG.Size = New Size(372, 508)
        DG.TabIndex = 1
        DG.Tag = ""
        DG.Tipo = BaseForms.TiposDeGrillas.Vertical
        DG.Titulo = ""
        ' 
        ' DP
        ' 
        DP.BorderStyle = BorderStyle.FixedSingle
        DP.Caption = ""
        DP.Dock = DockStyle.Fill
        DP.Estado = BaseForms.EstadosPanel.Consultando
        DP.GrillaEnlazada = DG
        DP.Location = New Point(381, 112)
        DP.Name = "DP"
        DP.Paleta = Nothing
        DP.Size = New Size(624, 508)
        DP.TabIndex = 2
        ' 
        ' BTOpciones
        ' 
        BTOpciones.Alineado = FlowDirection.LeftToRight
        BTOpciones.AutoSize = True
        BTOpciones.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTOpciones.BackColor = Color.Transparent
        BTOpciones.Location = New Point(1, 623)
        BTOpciones.Margin = New Padding(1, 0, 1, 0)
        BTOpciones.MinimumSize = New Size(162, 34)
        BTOpciones.Name = "BTOpciones"
        BTOpciones.Padding = New Padding(1)
        BTOpciones.Size = New Size(368, 42)
        BTOpciones.TabIndex = 3
        BTOpciones.Tipo = BaseForms.TiposDeBotoneras.BOTONERAOPCIONESEDICION
        ' 
        ' BTGeneral
        ' 
        BTGeneral.Alineado = FlowDirection.LeftToRight
        BTGeneral.Anchor = AnchorStyles.Right
        BTGeneral.AutoSize = True
        BTGeneral.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTGeneral.BackColor = Color.Transparent
        BTGeneral.ImeMode = ImeMode.Disable
        BTGeneral.Location = New Point(639, 623)
        BTGeneral.Margin = New Padding(1, 0, 1, 0)
        BTGeneral.MinimumSize = New Size(162, 34)
        BTGeneral.Name = "BTGeneral"
        BTGeneral.Padding = New Padding(1)
        BTGeneral.Size = New Size(368, 42)
        BTGeneral.TabIndex = 4
        BTGeneral.Tipo = BaseForms.TiposDeBotoneras.BOTONERAACEPTARCANCELAR
        ' 
        ' Crud1
        ' 
        Crud1.BotoneraABM = BTOpciones
        Crud1.BotoneraAceptar = BTGeneral
        Crud1.DPABM = DP
        Crud1.Estado = Estados.Navegando
        Crud1.FPABM = FP
        Crud1.FTABM = Nothing
        Crud1.GrillaABM = DG
        Crud1.PH = Nothing
        ' 
        ' FrmTalonarios
        ' 
        ClientSize = New Size(1008, 689)
        Estado_Info = Nothing
        Name = "FrmTalonarios"
        Text = "Talonarios"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents DG As BaseForms.Grilla
    Friend WithEvents DP As BaseForms.DataPanel
    Friend WithEvents BTOpciones As BaseForms.Botonera
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents Crud1 As BaseForms.CRUD
End Class
