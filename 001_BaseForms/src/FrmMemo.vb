Namespace BaseForms
''' <summary>
''' Dialog that edits a longer text. Mostrar shows it modally; Texto holds the text when it closes
''' with OK. With MasCierra a "+" typed in the box accepts it, as a scanner ending its read does.
''' </summary>
Public Class FrmMemo
    Inherits Krypton.Toolkit.KryptonForm

    Friend WithEvents txt As Krypton.Toolkit.KryptonTextBox
    Friend WithEvents btnAceptar As Krypton.Toolkit.KryptonButton
    Friend WithEvents btnCancelar As Krypton.Toolkit.KryptonButton

    Public Property MasCierra As Boolean

    Public Sub New()
        ' AcceptsReturn lets Enter add line breaks in the multiline box instead of pressing a
        ' default button.
        txt = New Krypton.Toolkit.KryptonTextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical, .AcceptsReturn = True}
        Dim pie As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 34, .FlowDirection = FlowDirection.RightToLeft}
        ' Each button's DialogResult closes the modal dialog with that result without needing a
        ' Click handler.
        btnCancelar = New Krypton.Toolkit.KryptonButton With {.Text = My.Resources.Cancelar, .DialogResult = DialogResult.Cancel}
        btnAceptar = New Krypton.Toolkit.KryptonButton With {.Text = My.Resources.Aceptar, .DialogResult = DialogResult.OK}
        ' With RightToLeft flow the first control added, Cancelar, sits at the right edge and
        ' Aceptar to its left.
        pie.Controls.Add(btnCancelar)
        pie.Controls.Add(btnAceptar)
        Me.Controls.Add(txt)
        ' The footer, added last, is docked first, so the Fill box takes only the space above it.
        Me.Controls.Add(pie)
        ' With no accept button, Enter stays in the text; OK comes only from Aceptar or, with
        ' MasCierra, a typed plus sign.
        Me.AcceptButton = Nothing
        Me.CancelButton = btnCancelar
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Size = New Size(450, 300)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.ShowInTaskbar = False
    End Sub

    Public Property SoloLectura As Boolean
        Get
            Return txt.ReadOnly
        End Get
        Set(value As Boolean)
            txt.ReadOnly = value
            btnAceptar.Enabled = Not value
        End Set
    End Property

    Public Property LargoMaximo As Integer
        Get
            Return txt.MaxLength
        End Get
        Set(value As Integer)
            ' Zero or negative restores 32767, the usual TextBox limit; for example LargoMaximo =
            ' 0 gives MaxLength 32767.
            txt.MaxLength = If(value > 0, value, 32767)
        End Set
    End Property

    Public Property Texto As String
        Get
            Return txt.Text
        End Get
        Set(value As String)
            txt.Text = value
        End Set
    End Property

    Public Sub Mostrar(ByVal sTexto As String, Optional ByVal sTitulo As String = "")
        Texto = sTexto
        Me.Text = sTitulo
        txt.Font = Me.Font
        ' ShowDialog blocks until the form closes; the caller checks DialogResult, since Texto
        ' returns the box's text whichever button closed it.
        Me.ShowDialog()
    End Sub

    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txt.KeyPress
        If MasCierra AndAlso e.KeyChar = "+"c Then
            ' Handled keeps the plus sign out of the text before the dialog closes with OK.
            e.Handled = True
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

End Class
End Namespace
