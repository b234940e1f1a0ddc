Partial Public Class FrmIntelliReport

    ' Caption of the messages.
    Private Const gNombreSistema As String = "Informes"

End Class
