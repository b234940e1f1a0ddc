' Simple message box built from a text and a title, which closes on its button, Enter or Escape.
Partial Friend Class FrmMensajeSimple

    Public Sub New(mensaje As String, titulo As String)
        InitializeComponent(mensaje, titulo)
    End Sub

    Private Sub BtnAceptar_Click(sender As Object, e As EventArgs) Handles btnAceptar.Click
        Me.Close()
    End Sub

    Private Sub FrmMensajeSimple_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
            e.Handled = True
            Me.Close()
        End If
    End Sub

End Class
