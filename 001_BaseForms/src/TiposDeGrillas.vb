Namespace BaseForms
''' <summary>
''' Explicit numbers keep each mode's value fixed even if members are reordered.
''' </summary>
Public Enum TiposDeGrillas
    ''' <summary>
    ''' Read-only base mode. Every later member is an alias that reuses 10, 20 or 30, so each alias
    ''' equals its base value: Abm = eConsulta is True, and a Select Case on the value cannot tell
    ''' aliases apart.
    ''' </summary>
    eConsulta = 10
    eEditable = 20
    ''' <summary>
    ''' No alias takes the value 30, so code meets this mode only when it names eEditableCompleta
    ''' directly.
    ''' </summary>
    eEditableCompleta = 30
    ''' <summary>
    ''' Aliases share a value, so ToString or [Enum].GetName on a value of 10 may return any of
    ''' these names rather than the one the caller used.
    ''' </summary>
    CetGrilla = eConsulta
    ClientesMin = eConsulta
    DatosTipoTabla = eConsulta
    GrillaChica = eConsulta
    SoloLectura = eConsulta
    Especial = eConsulta
    Grilla_de_datos_de_SQL = eConsulta
    ' Names the sales, point of sale and treasury forms use.
    Abm = eConsulta
    BusquedaABM = eConsulta
    Columnas = eConsulta
    ''' <summary>
    ''' ConEditable and Edicion resolve to eEditable (20); the rest of this group is read-only.
    ''' </summary>
    ConEditable = eEditable
    ConSumArticulo = eConsulta
    Consulta = eConsulta
    Edicion = eEditable
    EnfocadoALetras = eConsulta
    Estandar = eConsulta
    General = eConsulta
    GeneralSimple = eConsulta
    Generica = eConsulta
    Libre = eConsulta
    Listado = eConsulta
    NUMERO = eConsulta
    Outlook = eConsulta
    Personalizada = eConsulta
    Python = eConsulta
    Pyxis = eConsulta
    Simple = eConsulta
    TGConDetalle = eConsulta
    Tabla = eConsulta
    V1 = eConsulta
    Vertical = eConsulta
    tNormal = eConsulta
    ' Names the accounting, report and import forms use.
    Entidades_Ennumeradadb = eConsulta
    ListadoAvanzado = eConsulta
    Consulta_Y_ABM = eConsulta
    Tipo1 = eConsulta
    Comprobantes = eConsulta
    Tipo2 = eConsulta
    SinSeleccion = eConsulta
    Especifica = eConsulta
    StandardSinEdicion = eConsulta
    NoEditable = eConsulta
    NORMAL = eConsulta
    MultiCol = eConsulta
    FACTURASVTASPOS = eConsulta
    Elegir = eConsulta
    Del0al9 = eConsulta
    ConsultaPerfiles = eConsulta
    Acciones = eConsulta
    ''' <summary>
    ''' Avanzado and the aliases below it that resolve to eEditable are the editable names in this
    ''' group.
    ''' </summary>
    Avanzado = eEditable
    EditableNuevaEspecifica = eEditable
    Small = eConsulta
    GrillaGeneral = eConsulta
    GRILLA_SIN_EDICION = eConsulta
    Grilla_ConPaginado = eConsulta
    Grilla_SinPaginado = eConsulta
    SinPaginado = eConsulta
    Basica = eConsulta
    DataGridView_Estatica_Cabecera_Fecha_Importe = eConsulta
    DetalleConSeleccion = eConsulta
    Detalle = eConsulta
    DocumentosPorConcepto = eConsulta
    JustificarDescripcion = eConsulta
    MantenimientoSinAgregarEliminar = eEditable
    Agregar = eEditable
    VarianteLibre = eEditable
    Libre_Con_Filas_Fijas = eEditable
    GRILLA_CON_EDICION = eEditable
    FacturaVenta = eEditable
    Consulta_con_modificaciones = eEditable
    Baja = eConsulta
    ''' <summary>
    ''' Alta is editable while Baja just above it is read-only.
    ''' </summary>
    Alta = eEditable
End Enum

End Namespace
