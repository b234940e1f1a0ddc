Namespace BaseForms
''' <summary>
''' The state of a maintenance screen, as CRUD.Estado holds it and CRUD.CambiarEstado takes it: each
''' state is the number of the EstadosPanel state it puts the panels in, as text, so it also serves
''' as the name of a background process.
''' </summary>
Public NotInheritable Class Estados
    Public Const Consulta As String = "10"
    Public Const Consultando As String = Consulta
    Public Const Consultar As String = Consulta
    Public Const Navegando As String = Consulta
    Public Const Modificando As String = "20"
    Public Const Modificar As String = Modificando
    Public Const Editando As String = Modificando
    Public Const Agregando As String = "30"
    Public Const Baja As String = "40"
    Public Const Eliminando As String = Baja
    ''' <summary>The cube is being built from its query, not edited.</summary>
    Public Const Cubicular As String = "50"
End Class
End Namespace
