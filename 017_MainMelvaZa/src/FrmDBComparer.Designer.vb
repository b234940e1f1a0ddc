<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDBComparer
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
        Me.BT = New BaseForms.Botonera()
        Me.txt = New Krypton.Toolkit.KryptonTextBox()
        Me.lst = New Krypton.Toolkit.KryptonListBox()
        Me.pb = New System.Windows.Forms.ProgressBar()
        Me.FP = New BaseForms.FilterPanel()
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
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
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BT, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txt, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lst, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pb, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.FP, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1008, 665)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'BT
        '
        Me.BT.Alineado = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BT.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.BT.AutoSize = True
        Me.BT.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BT.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.BT, 2)
        Me.BT.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.BT.Location = New System.Drawing.Point(320, 622)
        Me.BT.Margin = New System.Windows.Forms.Padding(1)
        Me.BT.MinimumSize = New System.Drawing.Size(162, 34)
        Me.BT.Name = "BT"
        Me.BT.Padding = New System.Windows.Forms.Padding(1)
        Me.BT.Size = New System.Drawing.Size(368, 42)
        Me.BT.TabIndex = 0
        Me.BT.Tipo = BaseForms.TiposDeBotoneras.B_Cancelar_Reparar_Salir
        '
        'txt
        '
        Me.txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt.Location = New System.Drawing.Point(507, 103)
        Me.txt.Multiline = True
        Me.txt.Name = "txt"
        Me.txt.ReadOnly = True
        Me.txt.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txt.Size = New System.Drawing.Size(498, 481)
        Me.txt.TabIndex = 1
        '
        'lst
        '
        Me.lst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst.Location = New System.Drawing.Point(3, 103)
        Me.lst.Name = "lst"
        Me.lst.Size = New System.Drawing.Size(498, 481)
        Me.lst.TabIndex = 2
        '
        'pb
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.pb, 2)
        Me.pb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pb.Location = New System.Drawing.Point(3, 590)
        Me.pb.Name = "pb"
        Me.pb.Size = New System.Drawing.Size(1002, 28)
        Me.pb.TabIndex = 3
        '
        'FP
        '
        Me.FP.Bloqueado = False
        Me.TableLayoutPanel1.SetColumnSpan(Me.FP, 2)
        Me.FP.ConAsistente = False
        Me.FP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FP.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FP.Location = New System.Drawing.Point(3, 3)
        Me.FP.Name = "FP"
        Me.FP.SinBoton = False
        Me.FP.Size = New System.Drawing.Size(1002, 94)
        Me.FP.SolapaActiva = ""
        Me.FP.TabIndex = 4
        Me.FP.Titulo = ""
        '
        'FrmDBComparer
        '
        Me.ClientSize = New System.Drawing.Size(1008, 689)
        Me.Estado_Info = ""
        Me.Name = "FrmDBComparer"
        Me.StateCommon.Header.Content.LongText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StateCommon.Header.Content.ShortText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Text = ""
        CType(Me.Panel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BT As BaseForms.Botonera
    Friend WithEvents txt As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents lst As Krypton.Toolkit.KryptonListBox
    Friend WithEvents pb As ProgressBar
    Friend WithEvents FP As BaseForms.FilterPanel
End Class
