Namespace BaseForms
''' <summary>
''' The mode of an add/edit/delete screen as CRUD.CambiarEstado takes it; each mode has the value of
''' the EstadosPanel state it puts the panels in.
''' </summary>
Public Enum ModosABM
    Consultar = EstadosPanel.eConsulta
    Agregar = EstadosPanel.eAgregando
    Modificacion = EstadosPanel.eEditable
    Eliminar = EstadosPanel.eEliminar
End Enum
End Namespace
