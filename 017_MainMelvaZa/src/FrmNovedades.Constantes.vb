Partial Public Class FrmNovedades

    ' Caption of the messages and text of the progress line.
    Private Const NombreSistema As String = "Novedades de personal"
    Private Const LlamadaPorProgress As String = "Consultando novedades..."

End Class
