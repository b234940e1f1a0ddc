Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextBoxMemo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tbl = New System.Windows.Forms.TableLayoutPanel()
        Me.btn = New Krypton.Toolkit.KryptonButton()
        Me.txt = New Krypton.Toolkit.KryptonTextBox()
        Me.tbl.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbl
        '
        Me.tbl.BackColor = System.Drawing.Color.Transparent
        Me.tbl.ColumnCount = 2
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbl.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 32.0!))
        Me.tbl.Controls.Add(Me.btn, 1, 0)
        Me.tbl.Controls.Add(Me.txt, 0, 0)
        Me.tbl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbl.Location = New System.Drawing.Point(0, 0)
        Me.tbl.Margin = New System.Windows.Forms.Padding(0)
        Me.tbl.Name = "tbl"
        Me.tbl.RowCount = 1
        Me.tbl.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tbl.Size = New System.Drawing.Size(266, 24)
        Me.tbl.TabIndex = 0
        '
        'btn
        '
        Me.btn.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btn.Dock = System.Windows.Forms.DockStyle.Left
        Me.btn.Location = New System.Drawing.Point(234, 0)
        Me.btn.Margin = New System.Windows.Forms.Padding(0)
        Me.btn.MinimumSize = New System.Drawing.Size(32, 24)
        Me.btn.Name = "btn"
        Me.btn.Size = New System.Drawing.Size(32, 24)
        Me.btn.TabIndex = 3
        Me.btn.Values.Text = "..."
        '
        'txt
        '
        Me.txt.AlwaysActive = False
        Me.txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txt.Location = New System.Drawing.Point(0, 0)
        Me.txt.Margin = New System.Windows.Forms.Padding(0)
        Me.txt.MinimumSize = New System.Drawing.Size(80, 22)
        Me.txt.Multiline = True
        Me.txt.Name = "txt"
        Me.txt.Size = New System.Drawing.Size(234, 24)
        Me.txt.StateActive.Border.Color1 = System.Drawing.Color.DarkOrange
        Me.txt.StateActive.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        Me.txt.StateCommon.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        Me.txt.StateCommon.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.None
        Me.txt.StateCommon.Border.Rounding = 4.0!
        Me.txt.StateCommon.Border.Width = 1
        Me.txt.TabIndex = 2
        Me.txt.Tag = "ŽŽŽìì"
        '
        'TextBoxMemo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.tbl)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(80, 24)
        Me.Name = "TextBoxMemo"
        Me.Size = New System.Drawing.Size(266, 24)
        Me.tbl.ResumeLayout(False)
        Me.tbl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbl As TableLayoutPanel
    Friend WithEvents btn As Krypton.Toolkit.KryptonButton
    Friend WithEvents txt As Krypton.Toolkit.KryptonTextBox
End Class
End Namespace
