Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NroCuenta
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mt = New Krypton.Toolkit.KryptonMaskedTextBox()
        Me.SuspendLayout()
        '
        'mt
        '
        Me.mt.AlwaysActive = False
        Me.mt.Culture = New System.Globalization.CultureInfo("")
        Me.mt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mt.Location = New System.Drawing.Point(0, 0)
        Me.mt.Margin = New System.Windows.Forms.Padding(0)
        Me.mt.Mask = ""
        Me.mt.MaximumSize = New System.Drawing.Size(120, 0)
        Me.mt.MinimumSize = New System.Drawing.Size(80, 22)
        Me.mt.Name = "mt"
        Me.mt.Size = New System.Drawing.Size(120, 22)
        Me.mt.StateActive.Border.Color1 = System.Drawing.Color.DarkOrange
        Me.mt.StateActive.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        Me.mt.StateCommon.Border.DrawBorders = CType((((Krypton.Toolkit.PaletteDrawBorders.Top Or Krypton.Toolkit.PaletteDrawBorders.Bottom) _
            Or Krypton.Toolkit.PaletteDrawBorders.Left) _
            Or Krypton.Toolkit.PaletteDrawBorders.Right), Krypton.Toolkit.PaletteDrawBorders)
        Me.mt.StateCommon.Border.GraphicsHint = Krypton.Toolkit.PaletteGraphicsHint.AntiAlias
        Me.mt.StateCommon.Border.Rounding = 4.0!
        Me.mt.StateCommon.Border.Width = 1
        Me.mt.StateCommon.Content.Padding = New System.Windows.Forms.Padding(0)
        Me.mt.TabIndex = 1
        Me.mt.Text = ""
        '
        'NroCuenta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.mt)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MaximumSize = New System.Drawing.Size(120, 0)
        Me.MinimumSize = New System.Drawing.Size(80, 22)
        Me.Name = "NroCuenta"
        Me.Size = New System.Drawing.Size(120, 22)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mt As Krypton.Toolkit.KryptonMaskedTextBox

End Class
End Namespace
