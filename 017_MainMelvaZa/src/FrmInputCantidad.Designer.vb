Partial Friend Class FrmInputCantidad
    Inherits Krypton.Toolkit.KryptonForm

    Private WithEvents txtCantidad As Krypton.Toolkit.KryptonTextBox
    Private WithEvents btnAceptar As Krypton.Toolkit.KryptonButton
    Private WithEvents btnCancelar As Krypton.Toolkit.KryptonButton
    Private lblTitulo As Krypton.Toolkit.KryptonLabel

    Private Sub InitializeComponent()
        Me.SuspendLayout()

        Me.Text = "Cantidad"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(380, 200)
        Me.KeyPreview = True

        Me.lblTitulo = New Krypton.Toolkit.KryptonLabel()
        Me.lblTitulo.Text = "Artículos por servir: 1"
        Me.lblTitulo.Location = New Point(20, 20)
        Me.lblTitulo.Size = New Size(340, 30)
        Me.lblTitulo.StateCommon.ShortText.Font = New Font("Segoe UI", 12, FontStyle.Bold)

        Me.txtCantidad = New Krypton.Toolkit.KryptonTextBox()
        Me.txtCantidad.Location = New Point(20, 60)
        Me.txtCantidad.Size = New Size(340, 50)
        Me.txtCantidad.StateCommon.Content.Font = New Font("Segoe UI", 24, FontStyle.Bold)
        Me.txtCantidad.TextAlign = HorizontalAlignment.Center
        Me.txtCantidad.MaxLength = 10

        Me.btnAceptar = New Krypton.Toolkit.KryptonButton()
        Me.btnAceptar.Text = "Aceptar"
        Me.btnAceptar.Location = New Point(20, 130)
        Me.btnAceptar.Size = New Size(170, 45)
        Me.btnAceptar.StateCommon.Content.ShortText.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        Me.btnAceptar.DialogResult = DialogResult.OK
        Me.AcceptButton = Me.btnAceptar

        Me.btnCancelar = New Krypton.Toolkit.KryptonButton()
        Me.btnCancelar.Text = "Cancelar"
        Me.btnCancelar.Location = New Point(200, 130)
        Me.btnCancelar.Size = New Size(160, 45)
        Me.btnCancelar.StateCommon.Content.ShortText.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        Me.btnCancelar.DialogResult = DialogResult.Cancel
        Me.CancelButton = Me.btnCancelar

        Me.Controls.Add(Me.lblTitulo)
        Me.Controls.Add(Me.txtCantidad)
        Me.Controls.Add(Me.btnAceptar)
        Me.Controls.Add(Me.btnCancelar)

        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If txtCantidad IsNot Nothing Then
                    txtCantidad.Dispose()
                    txtCantidad = Nothing
                End If
                If btnAceptar IsNot Nothing Then
                    btnAceptar.Dispose()
                    btnAceptar = Nothing
                End If
                If btnCancelar IsNot Nothing Then
                    btnCancelar.Dispose()
                    btnCancelar = Nothing
                End If
                If lblTitulo IsNot Nothing Then
                    lblTitulo.Dispose()
                    lblTitulo = Nothing
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
