Namespace BaseForms
''' <summary>
''' No member is zero, so an unassigned EstadosPanel field matches none of these states.
''' </summary>
Public Enum EstadosPanel
    eConsulta = 10
    eEditable = 20
    eAgregando = 30
End Enum
End Namespace
