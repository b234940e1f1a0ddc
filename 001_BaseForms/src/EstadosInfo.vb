Namespace BaseForms
''' <summary>
''' What the information line of a form's status bar starts with.
''' </summary>
Public Enum EstadosInfo
    SinCambios = 0
End Enum
End Namespace
