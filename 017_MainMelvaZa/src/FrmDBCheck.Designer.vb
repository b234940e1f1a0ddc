<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmDBCheck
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
        TableLayoutPanel1 = New TableLayoutPanel()
        BT = New BaseForms.Botonera()
        txt = New Krypton.Toolkit.KryptonTextBox()
        lst = New Krypton.Toolkit.KryptonListBox()
        pb = New ProgressBar()
        CType(Panel1, ComponentModel.ISupportInitialize).BeginInit()
        Panel1.SuspendLayout()
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(TableLayoutPanel1)
        Panel1.Size = New Size(852, 469)
        Panel1.TabIndex = 0
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.BackColor = Color.Transparent
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50F))
        TableLayoutPanel1.Controls.Add(BT, 0, 2)
        TableLayoutPanel1.Controls.Add(txt, 1, 0)
        TableLayoutPanel1.Controls.Add(lst, 0, 0)
        TableLayoutPanel1.Controls.Add(pb, 0, 1)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 3
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Absolute, 34F))
        TableLayoutPanel1.RowStyles.Add(New RowStyle())
        TableLayoutPanel1.Size = New Size(852, 469)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' BT
        ' 
        BT.Alineado = FlowDirection.RightToLeft
        BT.Anchor = AnchorStyles.None
        BT.AutoSize = True
        BT.AutoSizeMode = AutoSizeMode.GrowAndShrink
        BT.BackColor = Color.Transparent
        TableLayoutPanel1.SetColumnSpan(BT, 2)
        BT.FlowDirection = FlowDirection.RightToLeft
        BT.Location = New Point(242, 426)
        BT.Margin = New Padding(1)
        BT.MinimumSize = New Size(162, 34)
        BT.Name = "BT"
        BT.Padding = New Padding(1)
        BT.Size = New Size(368, 42)
        BT.TabIndex = 0
        BT.Tipo = BaseForms.TiposDeBotoneras.SolnemexVer
        ' 
        ' txt
        ' 
        txt.Dock = DockStyle.Fill
        txt.Location = New Point(429, 3)
        txt.Multiline = True
        txt.Name = "txt"
        txt.ReadOnly = True
        txt.ScrollBars = ScrollBars.Vertical
        txt.Size = New Size(420, 385)
        txt.TabIndex = 1
        ' 
        ' lst
        ' 
        lst.Dock = DockStyle.Fill
        lst.Location = New Point(3, 3)
        lst.Name = "lst"
        lst.Size = New Size(420, 385)
        lst.TabIndex = 2
        ' 
        ' pb
        ' 
        TableLayoutPanel1.SetColumnSpan(pb, 2)
        pb.Dock = DockStyle.Fill
        pb.Location = New Point(3, 394)
        pb.Name = "pb"
        pb.Size = New Size(846, 28)
        pb.TabIndex = 3
        ' 
        ' FrmDBCheck
        ' 
        ClientSize = New Size(852, 493)
        Name = "FrmDBCheck"
        Text = "Db Tools"
        CType(Panel1, ComponentModel.ISupportInitialize).EndInit()
        Panel1.ResumeLayout(False)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BT As BaseForms.Botonera
    Friend WithEvents txt As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lst As Krypton.Toolkit.KryptonListBox
    Friend WithEvents pb As ProgressBar
End Class
