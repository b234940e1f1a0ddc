Namespace BaseForms
''' <summary>
''' Explicit numbers keep each mode's value fixed even if members are reordered.
''' </summary>
Public Enum TiposDeGrillas
    eConsulta = 10
    eEditable = 20
    eEditableCompleta = 30
    CetGrilla = eConsulta
    ClientesMin = eConsulta
    DatosTipoTabla = eConsulta
    GrillaChica = eConsulta
    SoloLectura = eConsulta
    Especial = eConsulta
End Enum

End Namespace
