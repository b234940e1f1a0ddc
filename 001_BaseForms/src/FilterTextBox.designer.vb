Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FilterTextBox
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtBuscar = New Krypton.Toolkit.KryptonTextBox()
        Me.cmdAsiste = New Krypton.Toolkit.KryptonButton()
        Me.cmdBuscar = New Krypton.Toolkit.KryptonButton()
        Me.cmdFiltrar = New Krypton.Toolkit.KryptonButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.txtBuscar, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAsiste, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdBuscar, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdFiltrar, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(263, 40)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'txtBuscar
        '
        Me.txtBuscar.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBuscar.Location = New System.Drawing.Point(3, 8)
        Me.txtBuscar.Name = "txtBuscar"
        Me.txtBuscar.Size = New System.Drawing.Size(140, 23)
        Me.txtBuscar.StateCommon.Content.Font = New System.Drawing.Font("Trebuchet MS", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBuscar.TabIndex = 0
        Me.txtBuscar.Tag = ""
        '
        'cmdAsiste
        '
        Me.cmdAsiste.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAsiste.Location = New System.Drawing.Point(227, 4)
        Me.cmdAsiste.Name = "cmdAsiste"
        Me.cmdAsiste.Size = New System.Drawing.Size(33, 32)
        Me.cmdAsiste.StateCommon.Back.Image = My.Resources.Resources.multiple32
        Me.cmdAsiste.TabIndex = 3
        Me.cmdAsiste.Values.Image = My.Resources.Resources.foco16
        Me.cmdAsiste.Values.Text = ""
        '
        'cmdBuscar
        '
        Me.cmdBuscar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdBuscar.Location = New System.Drawing.Point(149, 4)
        Me.cmdBuscar.Name = "cmdBuscar"
        Me.cmdBuscar.Size = New System.Drawing.Size(33, 32)
        Me.cmdBuscar.StateCommon.Back.Image = My.Resources.Resources.lupa32
        Me.cmdBuscar.StateCommon.Back.ImageStyle = Krypton.Toolkit.PaletteImageStyle.TileFlipXY
        Me.cmdBuscar.TabIndex = 1
        Me.cmdBuscar.Values.Image = My.Resources.Resources.lupa
        Me.cmdBuscar.Values.Text = ""
        '
        'cmdFiltrar
        '
        Me.cmdFiltrar.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdFiltrar.Location = New System.Drawing.Point(188, 4)
        Me.cmdFiltrar.Name = "cmdFiltrar"
        Me.cmdFiltrar.Size = New System.Drawing.Size(33, 32)
        Me.cmdFiltrar.StateCommon.Back.Image = My.Resources.Resources.filtro32
        Me.cmdFiltrar.StateCommon.Back.ImageStyle = Krypton.Toolkit.PaletteImageStyle.TileFlipXY
        Me.cmdFiltrar.TabIndex = 2
        Me.cmdFiltrar.Values.Image = My.Resources.Resources.filtro
        Me.cmdFiltrar.Values.Text = ""
        '
        'FilterTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MinimumSize = New System.Drawing.Size(2, 38)
        Me.Name = "FilterTextBox"
        Me.Size = New System.Drawing.Size(263, 40)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Protected WithEvents txtBuscar As Krypton.Toolkit.KryptonTextBox
    Protected WithEvents cmdAsiste As Krypton.Toolkit.KryptonButton
    Protected WithEvents cmdBuscar As Krypton.Toolkit.KryptonButton
    Protected WithEvents cmdFiltrar As Krypton.Toolkit.KryptonButton
End Class
End Namespace
