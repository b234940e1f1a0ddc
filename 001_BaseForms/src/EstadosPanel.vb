Namespace BaseForms
''' <summary>
''' No member is zero, so an unassigned EstadosPanel field matches none of these states.
''' </summary>
Public Enum EstadosPanel
    eConsulta = 10
    eEditable = 20
    eAgregando = 30
    eEliminar = 40
    eVisible = 50
    Arriba = eConsulta
    ConsultaDatos = eConsulta
    Lectura = eConsulta
    Navegando = eConsulta
    Buscando = eEditable
    Card = eEditable
    Editando = eEditable
    Modificar = eEditable
    ModoEdicion = eEditable
    Pintado_EDICION = eEditable
    Pintado_FILTROS = eEditable
    Nuevo = eAgregando
    Categoria = eConsulta
    Consulta = eConsulta
End Enum
End Namespace
