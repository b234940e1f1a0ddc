Namespace BaseForms
Partial Public Class Dialogos

    ' Name of the item of the dialog's panel that shows the error messages.
    Public Const Default_msgErrores As String = "msgErrores"

End Class
End Namespace
