Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericTextBox2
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
        Me.tex = New Telerik.WinControls.UI.RadMaskedEditBox()
        CType(Me.tex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tex
        '
        Me.tex.BackColor = System.Drawing.SystemColors.Control
        Me.tex.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tex.ForeColor = System.Drawing.Color.Black
        Me.tex.Location = New System.Drawing.Point(0, 0)
        Me.tex.Mask = "n"
        Me.tex.MaskType = Telerik.WinControls.UI.MaskType.Numeric
        Me.tex.Name = "tex"
        Me.tex.RootElement.FocusBorderColor = System.Drawing.Color.DarkOrange
        Me.tex.Size = New System.Drawing.Size(169, 20)
        Me.tex.TabIndex = 0
        Me.tex.TabStop = False
        Me.tex.Text = "0"
        CType(Me.tex.GetChildAt(0), Telerik.WinControls.UI.RadMaskedEditBoxElement).Text = "0"
        CType(Me.tex.GetChildAt(0), Telerik.WinControls.UI.RadMaskedEditBoxElement).FocusBorderColor = System.Drawing.Color.DarkOrange
        '
        'NumericTextBox2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tex)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "NumericTextBox2"
        Me.Size = New System.Drawing.Size(169, 25)
        CType(Me.tex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tex As Telerik.WinControls.UI.RadMaskedEditBox

End Class
End Namespace
