' Wraps a single text control holding an account number, exposing its text and read-only state and
' re-raising its Validated event as Validar with this control as sender.
Namespace BaseForms
Public Class NroCuenta

    Public Event Validar(sender As Object, e As EventArgs)

    Public Property Valor() As String
        Get
            Return mt.Text
        End Get
        Set(ByVal value As String)
            mt.Text = value
        End Set
    End Property

    Public Property SoloLectura() As Boolean
        Get
            Return mt.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            mt.ReadOnly = value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            mt.Font = value
            mt.StateCommon.Content.Font = value
        End Set
    End Property

    Private Sub Mt_Validated(sender As Object, e As EventArgs) Handles mt.Validated
        RaiseEvent Validar(Me, e)
    End Sub

    Public Function ValidarNroCuenta(Optional sNroCuenta As String = "") As Boolean
        Try
            Dim okValida As Boolean = False
            ' An empty argument means the control's own text is checked instead.
            If sNroCuenta = "" Then
                sNroCuenta = mt.Text
            End If
            sNroCuenta = sNroCuenta.Replace("-", "").Trim
            ' Only the length is checked once dashes and outer spaces are removed:
            ' "1234-5678-9012" becomes "123456789012", 12 characters, and passes; the characters
            ' themselves are not tested.
            If sNroCuenta.Length = 12 Then
                okValida = True
            End If
            Return okValida
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
End Namespace
