Namespace BaseForms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Botonera
    Inherits System.Windows.Forms.FlowLayoutPanel

      Private components As System.ComponentModel.IContainer

      <System.Diagnostics.DebuggerNonUserCode()> _
      Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                  components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
  End Sub

      <System.Diagnostics.DebuggerStepThrough()> _
      Private Sub InitializeComponent()
          Me.SuspendLayout()
          '
          'Botonera
          '
          Me.AutoSize = true
          Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
          Me.BackColor = System.Drawing.Color.Transparent
          Me.Margin = New System.Windows.Forms.Padding(1)
          Me.MinimumSize = New System.Drawing.Size(162, 34)
          Me.Padding = New System.Windows.Forms.Padding(1)
          Me.Size = New System.Drawing.Size(162, 34)
          Me.ResumeLayout(false)

  End Sub
End Class
End Namespace
