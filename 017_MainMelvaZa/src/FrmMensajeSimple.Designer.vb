Partial Friend Class FrmMensajeSimple
    Inherits Krypton.Toolkit.KryptonForm

    Private lblMensaje As Krypton.Toolkit.KryptonLabel
    Private picIcono As PictureBox
    Private WithEvents btnAceptar As Krypton.Toolkit.KryptonButton

    Private Sub InitializeComponent(mensaje As String, titulo As String)
        Me.SuspendLayout()

        ' Configuración del form
        Me.Text = titulo
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ClientSize = New Size(450, 170)
        Me.KeyPreview = True

        ' Icono de advertencia
        Me.picIcono = New PictureBox()
        Me.picIcono.Image = SystemIcons.Warning.ToBitmap()
        Me.picIcono.SizeMode = PictureBoxSizeMode.StretchImage
        Me.picIcono.Location = New Point(20, 20)
        Me.picIcono.Size = New Size(48, 48)

        ' Label del mensaje con ajuste de línea
        Me.lblMensaje = New Krypton.Toolkit.KryptonLabel()
        Me.lblMensaje.Text = mensaje
        Me.lblMensaje.Location = New Point(80, 20)
        Me.lblMensaje.MaximumSize = New Size(350, 0) ' Ancho máximo para wrap
        Me.lblMensaje.AutoSize = True
        Me.lblMensaje.StateCommon.ShortText.Font = New Font("Segoe UI", 10, FontStyle.Regular)
        Me.lblMensaje.StateCommon.ShortText.TextH = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblMensaje.StateCommon.ShortText.TextV = Krypton.Toolkit.PaletteRelativeAlign.Near
        Me.lblMensaje.StateCommon.ShortText.MultiLine = Krypton.Toolkit.InheritBool.True
        Me.lblMensaje.StateCommon.ShortText.MultiLineH = Krypton.Toolkit.PaletteRelativeAlign.Near

        Me.Controls.Add(Me.picIcono)
        Me.Controls.Add(Me.lblMensaje)

        ' Forzar cálculo de tamaño del label
        Me.lblMensaje.PerformLayout()
        Application.DoEvents()

        ' Botón Aceptar
        Dim posY As Integer = Math.Max(90, Me.lblMensaje.Bottom + 20)
        Me.btnAceptar = New Krypton.Toolkit.KryptonButton()
        Me.btnAceptar.Text = "OK"
        Me.btnAceptar.Location = New Point((Me.ClientSize.Width - 100) \ 2, posY)
        Me.btnAceptar.Size = New Size(100, 35)
        Me.btnAceptar.StateCommon.Content.ShortText.Font = New Font("Segoe UI", 10, FontStyle.Bold)
        Me.btnAceptar.DialogResult = DialogResult.OK
        Me.AcceptButton = Me.btnAceptar
        Me.Controls.Add(Me.btnAceptar)

        ' Ajustar el tamaño del form para que todo quede visible
        Dim totalAltura As Integer = posY + 60
        If totalAltura > Me.ClientSize.Height Then
            Me.ClientSize = New Size(Me.ClientSize.Width, totalAltura)
        End If

        Me.ResumeLayout(False)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If picIcono IsNot Nothing Then
                    If picIcono.Image IsNot Nothing Then
                        picIcono.Image.Dispose()
                    End If
                    picIcono.Dispose()
                    picIcono = Nothing
                End If
                If lblMensaje IsNot Nothing Then
                    lblMensaje.Dispose()
                    lblMensaje = Nothing
                End If
                If btnAceptar IsNot Nothing Then
                    btnAceptar.Dispose()
                    btnAceptar = Nothing
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
