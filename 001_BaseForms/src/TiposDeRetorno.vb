' Three message box kinds: info 10, error 20, question 30.
Namespace BaseForms

Public Enum TiposDeRetorno
    InfoBox = 10
    ErrorBox = 20
    PreguntaBox = 30
End Enum
End Namespace
