' Defines the states a form panel can be in. There are five distinct values, from 10 to 50, and
' many other names that are only aliases of those values, so code using any of these names shares
' one set of states.
Namespace BaseForms
Public Enum EstadosPanel
    eConsulta = 10
    eEditable = 20
    eAgregando = 30
    eEliminar = 40
    ''' <summary>
    ''' No alias below refers to eVisible, so the value 50 can only be reached by this name.
    ''' </summary>
    eVisible = 50
    ''' <summary>
    ''' An alias equals its base value, so Navegando = Lectura is True. ToString or Enum.GetName on
    ''' 10 may return any of its names rather than eConsulta.
    ''' </summary>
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
    ' Names the sales, point of sale and treasury forms use.
    Agregando = eAgregando
    Alta = eAgregando
    Baja = eEliminar
    Blanco = eEditable
    CargaInicial = eEditable
    ConErrores = eEditable
    ConEstilos = eEditable
    ConSoloLectura = eConsulta
    Consulta_30 = eConsulta
    Consultando = eConsulta
    DatosDeGrillaCargados = eConsulta
    Edicion = eEditable
    EdicionOAltaDeCamposHabilitada = eEditable
    EntidadSeleccionada = eConsulta
    EsperandoDatos = eEditable
    EsperandoOrden = eEditable
    Grabar = eEditable
    Hecho = eConsulta
    Inicial = eConsulta
    Inicio = eEditable
    Modificacion = eEditable
    Normal = eEditable
    Panel = eEditable
    Principal = eEditable
    Puntero = eConsulta
    SoloLectura = eConsulta
    modoAgregar = eAgregando
    modoEditar = eEditable
    ' Names the accounting, report and import forms use.
    None = eConsulta
    Maximizado = eConsulta
    Maximizar = eConsulta
    SoloConsulta = eConsulta
    Browse = eConsulta
    Bloqueado = eConsulta
    EnCreacion = eAgregando
    EnModificacion = eEditable
    CRUD = eEditable
    Consultado = eConsulta
    SOLO_LECTURA = eConsulta
    Abierto_ConsultaConFiltro = eConsulta
    Bloqueado_Agregar_Modificar = eConsulta
    Responsive = eConsulta
    PanelSinTitulo = eConsulta
    NavigatorStack = eConsulta
    Imagen = eConsulta
    Oportunidad = eConsulta
    UPDATE = eEditable
    Edicion_Alta = eAgregando
End Enum

' States of a CRUD as its designer sets them: Limpio is the starting state, nothing chosen.
Public Enum EstadosABM
    ''' <summary>
    ''' Limpio takes its value from EstadosPanel.eConsulta, so its number is 10.
    ''' </summary>
    Limpio = EstadosPanel.eConsulta
End Enum
End Namespace
