Namespace BaseForms

''' <summary>
''' Neither member is zero, so an unset ModoDialog is neither Dialogo nor Form.
''' </summary>
Public Enum ModoDialog
    Dialogo = 10
    Form = 20
End Enum
End Namespace
