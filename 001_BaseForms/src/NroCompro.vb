' Composes a voucher number from a point-of-sale field, a number field and a one-letter text box,
' and converts it to and from a 13-character stored string and a 15-character display string, each
' with fixed positions. Read-only state and font are pushed down to all three child controls, and
' validation from any child is re-raised as the single Validar event.
Namespace BaseForms
Public Class NroCompro

    Public PH As Comunes.IParametrosHelper
    Public BH As Comunes.IBuscadorHelper

    Public Event Validar(sender As Object, e As EventArgs)

    Public Property PtoVta() As Int16
        Get
            Return numPtoVta.ValorInt16
        End Get
        Set(ByVal value As Int16)
            numPtoVta.Valor = value
        End Set
    End Property

    Public Property Numero() As Int32
        Get
            Return numNro.ValorInt32
        End Get
        Set(ByVal value As Int32)
            numNro.Valor = value
        End Set
    End Property

    Public Property Letra() As String
        Get
            Return txtLetra.Text
        End Get
        Set(ByVal value As String)
            ' Only the first character is kept, so a value like "AB" is stored as "A".
            txtLetra.Text = Microsoft.VisualBasic.Left(value, 1)
        End Set
    End Property

    Public Property TextoAGrabar() As String
        Get
            ' The point of sale is padded to 4 digits and the number to 8, then the letter is
            ' appended: 3, 1234 and "A" give "000300001234A", 13 characters.
            Return Format(numPtoVta.ValorInt16, "0000") + Format(numNro.ValorInt32, "00000000") + txtLetra.Text
        End Get
        Set(ByVal value As String)
            ' Any other length leaves all three fields unchanged; the substring offsets match the
            ' layout built by the getter.
            If value.Length = 13 Then
                numPtoVta.Valor = Comunes.FuncionesComunes.NNInt16(value.Substring(0, 4))
                numNro.Valor = Comunes.FuncionesComunes.NNInt32(value.Substring(4, 8))
                txtLetra.Text = value.Substring(12, 1)
            End If
        End Set
    End Property

    Public Property TextoAMostrar() As String
        Get
            ' Holds the same parts as the stored form, but with the letter first and
            ' space-separated, so 3, 1234 and "A" give "A 0003 00001234", 15 characters.
            Return txtLetra.Text + " " + Format(numPtoVta.ValorInt16, "0000") + " " + Format(numNro.ValorInt32, "00000000")
        End Get
        Set(ByVal value As String)
            If value.Length = 15 Then
                numPtoVta.Valor = Comunes.FuncionesComunes.NNInt16(value.Substring(2, 4))
                numNro.Valor = Comunes.FuncionesComunes.NNInt32(value.Substring(7, 8))
                txtLetra.Text = value.Substring(0, 1)
            ElseIf value.Length = 13 Then
                numPtoVta.Valor = Comunes.FuncionesComunes.NNInt16(value.Substring(0, 4))
                numNro.Valor = Comunes.FuncionesComunes.NNInt32(value.Substring(4, 8))
                txtLetra.Text = value.Substring(12, 1)
            End If
        End Set
    End Property

    Public Property ColorFondo() As Color
        Get
            Return txtLetra.BackColor
        End Get
        Set(ByVal value As Color)
            txtLetra.BackColor = value
        End Set
    End Property

    Public Property SoloLectura() As Boolean
        Get
            ' Reports only the number field; SoloLecturaLetra can later make the letter differ
            ' from this value.
            Return numNro.SoloLectura
        End Get
        Set(ByVal value As Boolean)
            txtLetra.ReadOnly = value
            numNro.SoloLectura = value
            numPtoVta.SoloLectura = value
        End Set
    End Property

    Public Property SoloLecturaLetra() As Boolean
        Get
            Return txtLetra.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            txtLetra.ReadOnly = value
        End Set
    End Property

    Public Overrides Property Font() As System.Drawing.Font
        Get
            Return MyBase.Font
        End Get
        Set(ByVal value As System.Drawing.Font)
            MyBase.Font = value
            txtLetra.Font = value
            ' The letter's content font gets a bold copy of the assigned font, so it stands out
            ' from the numeric parts.
            txtLetra.StateCommon.Content.Font = New System.Drawing.Font(value, FontStyle.Bold)
            numPtoVta.Font = value
            numNro.Font = value
        End Set
    End Property

    Private Sub NumNro_Validar(sender As Object, e As EventArgs) Handles numNro.Validar
        ' The sender passed on is the child control that validated, not this composite.
        RaiseEvent Validar(sender, e)
    End Sub

    Private Sub NumPtoVta_Validar(sender As Object, e As EventArgs) Handles numPtoVta.Validar
        RaiseEvent Validar(sender, e)
    End Sub

    Private Sub TxtLetra_Validated(sender As Object, e As EventArgs) Handles txtLetra.Validated
        RaiseEvent Validar(sender, e)
    End Sub

End Class
End Namespace
