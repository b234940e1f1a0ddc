Partial Public Class FrmGuias

#Region "Constantes"

    ''' <summary>Columns of table GUIAS, which are also the names of the fields and filters.</summary>
    Private NotInheritable Class CamposGUIAS
        ''' <summary>
        ''' Each value equals its constant's name and is used both as the GUIAS column name and as
        ''' the name of the matching field or filter.
        ''' </summary>
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const CUENTA_ As String = "CUENTA_"
        Public Const FECCAR_ As String = "FECCAR_"
        Public Const TRANSP_ As String = "TRANSP_"
        Public Const CHOFER_ As String = "CHOFER_"
        Public Const VEHICU_ As String = "VEHICU_"
        Public Const REMITO_ As String = "REMITO_"
        Public Const FACTUR_ As String = "FACTUR_"
        Public Const NUMRUT_ As String = "NUMRUT_"
        Public Const BULTOS_ As String = "BULTOS_"
        Public Const KILOS_ As String = "KILOS_"
        Public Const MONTO_ As String = "MONTO_"
        Public Const DESCRI_ As String = "DESCRI_"
        Public Const DESPAG_ As String = "DESPAG_"
        Public Const ENVASE_ As String = "ENVASE_"
        Public Const ORIGEN_ As String = "ORIGEN_"
        Public Const DESTIN_ As String = "DESTIN_"
    End Class

    ''' <summary>
    ''' These are the deposit table's number and name columns.
    ''' </summary>
    Private NotInheritable Class CamposDEPOSITOS
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const NOMBRE_ As String = "NOMBRE_"
    End Class

    ''' <summary>
    ''' These are the number and template columns of the export details.
    ''' </summary>
    Private NotInheritable Class CamposDETEXPORTACIONES
        Public Const NUMERO_ As String = "NUMERO_"
        Public Const PLANTI_ As String = "PLANTI_"
    End Class

    Private NotInheritable Class CamposRUTAS
        Public Const NOMBRE_ As String = "NOMBRE_"
    End Class

    ''' <summary>The routes' table, and the guides' column that holds the destination's name.</summary>
    Private NotInheritable Class TABLAS
        ''' <summary>
        ''' Go by the values: CUENTAS holds the text DESTINO, not the name of an accounts table.
        ''' </summary>
        Public Const RUTAS As String = "RUTAS"
        Public Const CUENTAS As String = "DESTINO"
    End Class

    ''' <summary>Names of the filters, buttons (Botonera's preset names), states of Crud1 (EstadosPanel as text), permissions, messages and columns.</summary>
    Private NotInheritable Class clsLocal
        ''' <summary>
        ''' CUENTA_op_ holds the caption Cliente, not a column name.
        ''' </summary>
        Public Const CUENTA_op_ As String = "Cliente"
        ''' <summary>
        ''' The filter names differ from the GUIAS columns, so a filter value must be mapped to its
        ''' column before it is used in a query.
        ''' </summary>
        Public Const FILTRO_FechaDesde As String = "DESDE"
        Public Const FILTRO_FechaHasta As String = "HASTA"
        Public Const FILTRO_Cuenta As String = "CUENTA"
        ''' <summary>
        ''' FILTRO_Cuenta and FILTRO_CuentaDestino are both CUENTA, so a lookup by either name finds
        ''' the same filter.
        ''' </summary>
        Public Const FILTRO_CuentaDestino As String = "CUENTA"
        ''' <summary>
        ''' These are the button names, which differ from their captions; for example, the modify
        ''' button is named Editar.
        ''' </summary>
        Public Const BOPCIONES_Agregar As String = "Nuevo"
        Public Const BOPCIONES_Modificar As String = "Editar"
        Public Const BOPCIONES_Eliminar As String = "Borrar"
        Public Const BOPCIONES_ImpresionCT_Ticket As String = "Ticket"
        Public Const BOPCIONES_GuiasDespacho As String = "Copiar"
        Public Const BGENERAL_Aceptar As String = "Aceptar"
        ''' <summary>
        ''' The states are numbers held as text: Iniciando is 10, Modificando 20, Agregando 30 and
        ''' Eliminando 40, while Finalizando is a word.
        ''' </summary>
        Public Const Agregando As String = "30"
        Public Const Modificando As String = "20"
        Public Const Eliminando As String = "40"
        Public Const Iniciando As String = "10"
        Public Const Finalizando As String = "Finalizando"
        Public Const MensajeInicio As String = "Consultando guías..."
        ''' <summary>
        ''' The permission codes are the same texts as the log codes LOGS_Agrego, LOGS_Modifico and
        ''' LOGS_Elimino.
        ''' </summary>
        Public Const PERMISO_ABM_Datos As String = "GUIASALTA"
        Public Const PERMISO_ABM_Modificar As String = "GUIASMODI"
        Public Const PERMISO_ABM_Borrar As String = "GUIASBAJA"
        Public Const PERMISO_Listar As String = "GUIASLIST"
        ''' <summary>
        ''' These texts name the action that was refused for lack of permission.
        ''' </summary>
        Public Const SINPERMISO_Agregar As String = "agregar guías"
        Public Const SINPERMISO_Modificar As String = "modificar guías"
        Public Const SINPERMISO_Eliminar As String = "eliminar guías"
        Public Const SINPERMISO_Listar As String = "listar guías"
        Public Const AVISO_Titulo As String = "Guías"
        Public Const ERROR_Titulo As String = "Error"
        ''' <summary>
        ''' Each of these messages ends with a colon and a space, so the reason appended after it
        ''' reads as one sentence.
        ''' </summary>
        Public Const AVISO_No_puede As String = "No se puede grabar la guía: "
        Public Const AVISO_seguroImprimir As String = "¿Imprime la guía?"
        Public Const AVISO_seguro As String = "¿Elimina la guía?"
        Public Const AVISO_NoSePudoAgregar As String = "No se pudo agregar la guía: "
        Public Const AVISO_NoSePudoModificar As String = "No se pudo modificar la guía: "
        Public Const AVISO_NoSePudoEliminar As String = "No se pudo eliminar la guía: "
        Public Const AVISO_TEXTO_NumeroDeExportacion As String = "No existe la exportación del ticket."
        Public Const ERROR_Guardar As String = "No se pudo guardar la guía."
        Public Const LOGS_Agrego As String = "GUIASALTA"
        Public Const LOGS_Modifico As String = "GUIASMODI"
        Public Const LOGS_Elimino As String = "GUIASBAJA"
        ''' <summary>
        ''' Each observation ends with an opening single quote, so the guide number appended after
        ''' it starts inside the quotes.
        ''' </summary>
        Public Const LOGS_ObservacionesAgrego As String = "Alta de la guía '"
        Public Const LOGS_ObservacionesModifico As String = "Modificación de la guía '"
        Public Const LOGS_ObservacionesElimino As String = "Baja de la guía '"
        ''' <summary>
        ''' These are the names of the lookups that list a customer's delivery notes, invoices and
        ''' destinations.
        ''' </summary>
        Public Const BUSCADOR_RemitosXCuenta As String = "REMITOSXCUENTA"
        Public Const BUSCADOR_FacturasXCuenta As String = "FACTURASXCUENTA"
        Public Const BUSCADOR_DestinosXCuenta As String = "DESTINOSXCUENTA"
        ''' <summary>
        ''' These columns are computed for the listing and are not part of GUIAS.
        ''' </summary>
        Public Const COLUMNA_Cliente As String = "CLIENTE"
        Public Const COLUMNA_Emitido As String = "EMITIDO"
        Public Const COLUMNA_Transportista As String = "TRANSPORTISTA"
        ''' <summary>
        ''' The listing is ordered by customer first, then by guide number.
        ''' </summary>
        Public Const ORDEN_Guias As String = "CLIENTE, NUMERO_"
        Public Const WHER As String = ""
        ''' <summary>
        ''' IGUAL keeps a space on each side, so it can sit between a column name and a value
        ''' without adding spaces.
        ''' </summary>
        Public Const IGUAL As String = " = "
        ''' <summary>
        ''' NUMERO is the name of the XML parameter that carries the guide number.
        ''' </summary>
        Public Const XML_Parametro_Numero As String = "NUMERO"
    End Class

    Private NotInheritable Class Mensajes
        ''' <summary>
        ''' These are the captions and tips of the print, ticket and export options, plus the
        ''' message for a ticket export that has no details.
        ''' </summary>
        Public Const ListarDocumentos As String = "Imprimir"
        Public Const ImprimirTickets As String = "Imprimir ticket"
        Public Const TipExportar As String = "Exportar"
        Public Const noHayDetalles_ As String = "La exportación del ticket no tiene detalles."
    End Class

    ''' <summary>Captions of the guides' listing.</summary>
    Private NotInheritable Class [REM]
        ''' <summary>
        ''' REM needs brackets because it is a Visual Basic keyword, the one that starts a comment.
        ''' </summary>
        Public Const CLIENTE As String = "Cliente"
        Public Const NUMERO As String = "Número"
        Public Const CUENTA As String = "Cuenta"
        Public Const EMITIDO As String = "Emitido"
        Public Const DESTINO As String = "Destino"
        Public Const BULTOS As String = "Bultos"
        Public Const ENTREGA As String = "Entrega"
    End Class

    Private NotInheritable Class TitulosReportes
        ''' <summary>
        ''' This is the title of the printed list of guides.
        ''' </summary>
        Public Const listaDeGuias As String = "Listado de guías"
    End Class

#End Region

End Class
