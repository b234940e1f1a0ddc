Partial Public Class FrmCargaLoteSeriales

    ''' <summary>The title of the form's messages, and the text under it (a name that does not tell its text: empty).</summary>
    Private Const Titulo As String = "Carga de series"
    Private Const ExtendidoFull As String = ""

End Class
