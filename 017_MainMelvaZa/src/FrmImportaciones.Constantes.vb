Partial Public Class FrmImportaciones

    ' Caption and button text of the messages.
    Private Const CAPTION_MSGBOX As String = "Importaciones"
    Private Const CAPTION_TYPEMSGBOX As String = "Aceptar"

End Class
