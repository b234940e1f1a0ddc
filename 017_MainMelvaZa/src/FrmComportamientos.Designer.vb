<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmComportamientos
    Inherits BaseForms.FrmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        TableLayoutPanel1 = New TableLayoutPanel()
        FP = New BaseForms.FilterPanel()
        FPDatos = New BaseForms.FilterPanel()
        BTGeneral = New BaseForms.Botonera()
        ColorDialog1 = New ColorDialog()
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
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 36.50794F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 63.49206F))
        TableLayoutPanel1.Controls.Add(FP, 0, 0)
        TableLayoutPanel1.Controls.Add(FPDatos, 0, 1)
        TableLayoutPanel1.Controls.Add(BTGeneral, 1, 2)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 105F))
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
        FP.Size = New Size(1002, 99)
        FP.TabIndex = 0
        FP.Tag = ""
        FP.Titulo = "Filtros"
        ' 
        ' FPDatos
        ' 
        FPDatos.AutoScroll = True
        FPDatos.Bloqueado = False
        TableLayoutPanel1.SetColumnSpan(FPDatos, 2)
        FPDatos.ConAsistente = False
        FPDatos.Dock = DockStyle.Fill
        FPDatos.Location = New Point(3, 108)
        FPDatos.Name = "FPDatos"
        FPDatos.SinBoton = True
        FPDatos.Size = New Size(1002, 512)
        FPDatos.TabIndex = 1
        FPDatos.Tag = ""
        FPDatos.Titulo = "Filtros"
        ' 
        ' BTGeneral
        ' 
        BTGeneral.Alineado = FlowDirection.LeftToRight
        BTGeneral.Anchor = AnchorStyles.Right
        BTGeneral.AutoSize = True
        BTGeneral.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BTGeneral.BackColor = Color.Transparent
        BTGeneral.Location = New Point(639, 623)
        BTGeneral.Margin = New Padding(1, 0, 1, 0)
        BTGeneral.MinimumSize = New Size(162, 34)
        BTGeneral.Name = "BTGeneral"
        BTGeneral.Padding = New Padding(1)
        BTGeneral.Size = New Size(368, 42)
        BTGeneral.TabIndex = 2
        BTGeneral.Tag = ""
        BTGeneral.Tipo = BaseForms.TiposDeBotoneras.GrabarCancelarSalir
        ' 
        ' FrmComportamientos
        ' 
        ClientSize = New Size(1008, 689)
        Estado_Info = ""
        Name = "FrmComportamientos"
        Text = "Comportamientos"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents FP As BaseForms.FilterPanel
    Friend WithEvents FPDatos As BaseForms.FilterPanel
    Friend WithEvents BTGeneral As BaseForms.Botonera
    Friend WithEvents ColorDialog1 As ColorDialog
End Class
