Partial Public Class FrmMainLogRepartos

#Region "Constantes"

    ' Filters, and the columns of the logs (ConsultarLogRepartos) and of their packages.
    Private Const cNumero As String = "NUMERO"
    ''' <summary>
    ''' cFechaEntrega holds the short key FECHA, while the spaced text "Fecha de entrega" sits in
    ''' cFecha, so choose by value, not by name.
    ''' </summary>
    Private Const cFechaEntrega As String = "FECHA"
    Private Const cFecha As String = "Fecha de entrega"
    Private Const cValor As String = "ESTADO"
    Private Const cPersonal As String = "USUARIO"
    Private Const cEquipo As String = "VEHICULO"
    Private Const cOPERACION As String = "OBSERV"
    Private Const cFechaDesde As String = "DESDE"
    Private Const cFechaHasta As String = "HASTA"
    Private Const cCuenta As String = "CUENTA"
    Private Const cInforme As String = "INFORME"
    Private Const cPapeleta As String = "PAPELETA"
    Private Const cNoperacion As String = "NOPERACION"
    Private Const cEntidad As String = "ENTIDAD"
    Private Const cDetalle As String = "DETALLE"
    Private Const cCantidad As String = "CANTIDAD"

    ' Tables and columns of the filters' lookups.
    Private Const cLOGREPARTOS As String = "USUARIOS"
    Private Const cEQUIPOS As String = "VEHICULOS"
    ''' <summary>
    ''' Both lookup column values end with an underscore, DESCRI_ and NOMBRE_, and the underscore is
    ''' part of the string.
    ''' </summary>
    Private Const cNombre As String = "DESCRI_"
    Private Const cINFORMES As String = "TRANSPORTES"
    Private Const cWebNombre As String = "NOMBRE_"
    Private Const cNOPERACIONES As String = "ESTADOS_LOGREPARTOS"

    ' Buttons, their captions and the background jobs.
    Private Const cVer As String = "Ver"
    ''' <summary>
    ''' cINS holds Insertar, while cInsertar holds Nuevo. cUPD and cModificar share the same text,
    ''' Modificar, so the two are equal as strings.
    ''' </summary>
    Private Const cINS As String = "Insertar"
    Private Const cInsertar As String = "Nuevo"
    Private Const cUPD As String = "Modificar"
    Private Const cModificar As String = "Modificar"
    Private Const cDEL As String = "Eliminar"
    Private Const cImprimir As String = "Imprimir"
    Private Const cDetallar As String = "Detallar"
    Private Const cConsultar As String = "Consultar"
    ''' <summary>
    ''' cDEL is the short Eliminar, and cEliminar is the longer phrase.
    ''' </summary>
    Private Const cEliminar As String = "Eliminar log de reparto"
    Private Const MSG_INFO As String = "Log de repartos"

    ''' <summary>The modes the log's screen opens in.</summary>
    Private NotInheritable Class EstadoForm
        ''' <summary>
        ''' Each mode's value is its own member name, spelled as written and without accents, so
        ''' comparisons must use these exact strings.
        ''' </summary>
        Public Const Alta As String = "Alta"
        Public Const Modificacion As String = "Modificacion"
        Public Const Consulta As String = "Consulta"
    End Class

#End Region

End Class
