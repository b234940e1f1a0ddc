Partial Public Class FrmPrepara1

#Region "Constantes"

    ' Hidden-string holder of the screen: the code's own strings behind these names are not given, so each one is empty.
    Private NotInheritable Class eo
        ''' <summary>
        ''' These are Shared functions, not constants, so callers write eo.Name() with parentheses.
        ''' They cannot be used where VB needs a constant expression, such as a Const initializer or
        ''' an attribute argument.
        ''' </summary>
        Public Shared Function ArticuloCodigo() As String
            Return String.Empty
        End Function
        Public Shared Function ArticuloId() As String
            Return String.Empty
        End Function
        Public Shared Function BLANCO() As String
            Return String.Empty
        End Function
        Public Shared Function Cadena() As String
            Return String.Empty
        End Function
        Public Shared Function CargarComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function ComproNoCon() As String
            Return String.Empty
        End Function
        Public Shared Function ComprobanteInterno() As String
            Return String.Empty
        End Function
        Public Shared Function CreandoElComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function Dospuntosconsalto() As String
            Return String.Empty
        End Function
        Public Shared Function ElComprobanteAdjunto() As String
            Return String.Empty
        End Function
        Public Shared Function ElComprobanteAsociadoNo() As String
            Return String.Empty
        End Function
        Public Shared Function ElComprobanteEspecifico() As String
            Return String.Empty
        End Function
        Public Shared Function ElComprobanteNoRequiereImp() As String
            Return String.Empty
        End Function
        Public Shared Function ErrorEnLaValidacionDe() As String
            Return String.Empty
        End Function
        Public Shared Function Estado() As String
            Return String.Empty
        End Function
        Public Shared Function ExportandoElComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function FacCanc() As String
            Return String.Empty
        End Function
        Public Shared Function GrabandoElComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function HuboUnErrorIntenCodi() As String
            Return String.Empty
        End Function
        Public Shared Function ImprimiendoElComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function InterrogacionCierre() As String
            Return String.Empty
        End Function
        Public Shared Function NOCARGARLO() As String
            Return String.Empty
        End Function
        Public Shared Function NoHaySeleccionadoComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function NoSePudoGrabarEl() As String
            Return String.Empty
        End Function
        Public Shared Function NoTienePermisosParaUtilizarEst() As String
            Return String.Empty
        End Function
        Public Shared Function NroPre() As String
            Return String.Empty
        End Function
        Public Shared Function Pendiente() As String
            Return String.Empty
        End Function
        Public Shared Function PermisoComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function PreFin() As String
            Return String.Empty
        End Function
        Public Shared Function QuiereImprimirComoRep() As String
            Return String.Empty
        End Function
        Public Shared Function QuiereImprimirELComp() As String
            Return String.Empty
        End Function
        Public Shared Function SeñorOperadorElSigEr() As String
            Return String.Empty
        End Function
        Public Shared Function StockConMoviDepositos() As String
            Return String.Empty
        End Function
        Public Shared Function ValidandoElComprobante() As String
            Return String.Empty
        End Function
        Public Shared Function comp_Asi() As String
            Return String.Empty
        End Function
        Public Shared Function espaciomasmasEspacio() As String
            Return String.Empty
        End Function
        Public Shared Function exclamacionCierra() As String
            Return String.Empty
        End Function
        Public Shared Function idTipoMov() As String
            Return String.Empty
        End Function
        Public Shared Function 꽭꽶() As String
            Return String.Empty
        End Function
        Public Shared Function 꽭꾖() As String
            Return String.Empty
        End Function
        Public Shared Function 꽭꾤() As String
            Return String.Empty
        End Function
        Public Shared Function 꽭꿇() As String
            Return String.Empty
        End Function
        Public Shared Function 꽲꾫() As String
            Return String.Empty
        End Function
        Public Shared Function 꽳꾸() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꽥() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꽩() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꽯() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꽱() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꽺() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾂() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾅() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾍() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾏() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾗() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾝() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾣() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾦() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾭() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꾱() As String
            Return String.Empty
        End Function
        Public Shared Function 꾀꿙() As String
            Return String.Empty
        End Function
        Public Shared Function 꾊꿁() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꽥() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꽫() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꽲() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꽳() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꽻() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꽽() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾆() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾊() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾒() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾔() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾜() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾟() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾣() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾲() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꾹() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿃() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿉() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿌() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿏() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿔() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿗() As String
            Return String.Empty
        End Function
        Public Shared Function 꾐꿝() As String
            Return String.Empty
        End Function
        Public Shared Function 꾢꽻() As String
            Return String.Empty
        End Function
        Public Shared Function 꾢꾒() As String
            Return String.Empty
        End Function
        Public Shared Function 꾢꿏() As String
            Return String.Empty
        End Function
        Public Shared Function 꿄꽥() As String
            Return String.Empty
        End Function
        Public Shared Function 꿄꾆() As String
            Return String.Empty
        End Function
        Public Shared Function 꿄꿌() As String
            Return String.Empty
        End Function
        Public Shared Function 꿄꿎() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꽥() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꽧() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꽩() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꽯() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꽺() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꾅() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꾍() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꾝() As String
            Return String.Empty
        End Function
        Public Shared Function 꿋꿎() As String
            Return String.Empty
        End Function
        Public Shared Function 꿏꿆() As String
            Return String.Empty
        End Function
    End Class

    ''' <summary>Words and separators of the messages.</summary>
    Private NotInheritable Class eTextoGenerico
        ''' <summary>
        ''' The saving checks a mail address only for this character. A holder or seller address
        ''' without it is asked for again, unless questions are off, and a mail goes out only if the
        ''' gathered recipients contain it.
        ''' </summary>
        Public Const Arroba As String = "@"
        ''' <summary>
        ''' Joins the holder's and the seller's addresses into one recipient string, with a comma
        ''' and a space between them, when both are present.
        ''' </summary>
        Public Const Coma_Espacio As String = ", "
        ''' <summary>
        ''' Passed to AlternarEnvios to leave the Para mode when the control dialog is cancelled or
        ''' the worker is already busy.
        ''' </summary>
        Public Const Desactivado As String = "Desactivado"
        ''' <summary>
        ''' A single space. It sits between DescriCorta and NroComMostrar in report titles: "FAC"
        ''' and "0001-12" become "FAC 0001-12".
        ''' </summary>
        Public Const Entre As String = " "
        ''' <summary>
        ''' An ANMAT reply that starts with this word is treated as a failure. StartsWith is
        ''' case-sensitive, so only this exact capitalisation matches.
        ''' </summary>
        Public Const Error1 As String = "Error"
        ''' <summary>
        ''' Used as a separator in error messages and removed from NroComMostrar before the ANMAT
        ''' call. It has spaces on both sides, so "0001 - 12" becomes "000112", while "0001-12"
        ''' stays the same.
        ''' </summary>
        Public Const Guion As String = " - "
        ''' <summary>
        ''' NO and SI go, with Titulo, 0 and False, into every MsgBox call of the preparation's
        ''' shown methods.
        ''' </summary>
        Public Const NO As String = "No"
        ''' <summary>
        ''' AlternarEnvios switches to this mode just before the unified control dialog opens.
        ''' </summary>
        Public Const Para As String = "Para"
        ''' <summary>
        ''' The second argument of InputBox when a holder or seller address needs completing.
        ''' </summary>
        Public Const PorFavorCompleteElDato As String = "Por favor complete el dato"
        ''' <summary>
        ''' Ends in a space, so the mail body reads "Reporte de " followed by DescriCorta, a space
        ''' and the number.
        ''' </summary>
        Public Const ReporteDeFT As String = "Reporte de "
        Public Const SI As String = "Sí"
        ''' <summary>
        ''' Closes the print question: "¿Imprime " &amp; DescriCorta &amp; "?".
        ''' </summary>
        Public Const SignoPregunta As String = "?"
        ''' <summary>
        ''' In ControlarUnificado and GrabarContableSilencioso this marks "not set yet" for the
        ''' account and the recipient list. Reporte and PregCobraCon are compared with it to decide
        ''' whether printing, mailing and the payment offer run.
        ''' </summary>
        Public Const VACIO As String = ""
    End Class

    ''' <summary>Numbered messages (names that do not tell their text: empty).</summary>
    Private NotInheritable Class LM
        Public Const _Msg0001 As String = ""
        Public Const _Msg0002 As String = ""
        Public Const _Msg0003 As String = ""
        Public Const _Msg0064 As String = ""
        Public Const _Msg0065 As String = ""
        Public Const _Msg0066 As String = ""
        Public Const _Msg0067 As String = ""
        Public Const _Msg0068 As String = ""
        Public Const _Msg0069 As String = ""
        Public Const _Msg0070 As String = ""
    End Class

    ''' <summary>Messages of the preparation.</summary>
    Private NotInheritable Class eTexto
        ''' <summary>
        ''' Shown when the ANMAT reply is neither empty nor an error; the reply is then stored on
        ''' the header.
        ''' </summary>
        Public Const Anmat_Ok As String = "El movimiento se informó a ANMAT."
        ''' <summary>
        ''' BW1.RunWorkerAsync receives it as the argument, and BackgroundWorker hands it to its
        ''' DoWork handler as e.Argument.
        ''' </summary>
        Public Const ControlarUnificado As String = "ControlarUnificado"
        ''' <summary>
        ''' String.Format fills {0} with the document code: codi "REM" gives "Enviando por mail el
        ''' remito REM...".
        ''' </summary>
        Public Const Enviando_Mail_Remito As String = "Enviando por mail el remito {0}..."
        ''' <summary>
        ''' Followed directly by the whole reply, which itself begins with Error1.
        ''' </summary>
        Public Const Error_en_el_envio_al_AMBL As String = "Error en el envío a ANMAT: "
        Public Const Generando_movimiento_anmat As String = "Generando el movimiento de ANMAT del comprobante {0}..."
        Public Const Msg_Cobrar_remito As String = "Cobrando el comprobante {0}..."
        ''' <summary>
        ''' Ends in a space; DescriCorta is appended. Shown only when the rules yield no lines and
        ''' Etapas_Fac is 0.
        ''' </summary>
        Public Const Msg_Condificion_Venta_No_Soportada As String = "Condición de venta no soportada por el comprobante "
        ''' <summary>
        ''' Second half of the payment question, placed after Msg_SeparadorLinea2.
        ''' </summary>
        Public Const Msg_Desea_cobrarpagar_ahora As String = "¿Desea cobrarlo ahora?"
        Public Const Msg_Error_Grabar_Comprobante As String = "Error al grabar el comprobante "
        Public Const Msg_Generando_remito As String = "Generando el comprobante {0}..."
        Public Const Msg_ID_Anmat As String = "ANMAT: "
        Public Const Msg_Imprimiendo_remito As String = "Imprimiendo el comprobante {0}..."
        ''' <summary>
        ''' The full question is this text, then "venta" or "compra", a blank line and
        ''' Msg_Desea_cobrarpagar_ahora. Example: "El cliente superó su margen de crédito de venta",
        ''' a blank line, then "¿Desea cobrarlo ahora?".
        ''' </summary>
        Public Const Msg_Margen_De_Credito_Invalida As String = "El cliente superó su margen de crédito de "
        ''' <summary>
        ''' ControlarUnificado checks in this order: mixed states, a state other than prepared or
        ''' controlled, different customers, no lines left, nothing pending. It stops at the first
        ''' that fails.
        ''' </summary>
        Public Const Msg_PrepPedido_ControlUnificado_ClientesDistintos As String = "Los pedidos seleccionados son de clientes distintos."
        Public Const Msg_PrepPedido_ControlUnificado_EstadoIncorrecto As String = "Hay pedidos seleccionados que no están en el estado a controlar."
        Public Const Msg_PrepPedido_ControlUnificado_MezclaEstados As String = "Los pedidos seleccionados están en estados distintos."
        ''' <summary>
        ''' Starts TextoPedido for the control dialog and is followed by the order lines joined with
        ''' g_SeparadorLinea.
        ''' </summary>
        Public Const Msg_PrepPedido_ControlUnificado_PedidosIncluidos As String = "Pedidos incluidos:"
        Public Const Msg_PrepPedido_ControlUnificado_SinPendientes As String = "Los pedidos seleccionados no tienen artículos pendientes."
        Public Const Msg_PrepPedido_ControlUnificado_TodoControlado As String = "Todos los artículos están controlados."
        ''' <summary>
        ''' Followed by DescriCorta, Guion and strErr. The same text is shown both when validation
        ''' rejects the document and when Grabar returns 0.
        ''' </summary>
        Public Const Msg_PrepPedido_Error_GeneraComprobante As String = "Error al generar el comprobante "
        ''' <summary>
        ''' The collected recipients, joined with Coma_Espacio, are appended so the user sees every
        ''' address before answering.
        ''' </summary>
        Public Const Msg_Preparar_remito_enviar_Mail As String = "¿Envía el comprobante por mail a "
        Public Const Msg_Procesando_remito As String = "Procesando el comprobante {0}..."
        ''' <summary>
        ''' Two CRLF pairs, which leave one blank line between the two halves of the payment
        ''' question.
        ''' </summary>
        Public Const Msg_SeparadorLinea2 As String = vbCrLf & vbCrLf
        Public Const ObteniendoPDFdelReporte As String = "Obteniendo el PDF del comprobante {0}..."
        ''' <summary>
        ''' Shown when the user confirms the control dialog while BW1 is still busy; the selection
        ''' is then not processed.
        ''' </summary>
        Public Const msg_PendProceso As String = "Hay un proceso pendiente."
        Public Const msg_PrepPedidos_Imprimir As String = "¿Imprime "
        ''' <summary>
        ''' The prompt of the InputBox that asks for a missing mail address.
        ''' </summary>
        Public Const msg_prepPedidos_DirMail As String = "Dirección de mail"
        ''' <summary>
        ''' txtventa is chosen when Tipo is Ventas, and txtcompra for any other type.
        ''' </summary>
        Public Const txtcompra As String = "compra"
        Public Const txtventa As String = "venta"
    End Class

    ''' <summary>Modes of the screen: Consulta is what AlternarEnvios(True) puts back.</summary>
    Private NotInheritable Class Modos
        ''' <summary>
        ''' Holds the same text as con.TableStatusYES, so a comparison against either value matches
        ''' both.
        ''' </summary>
        Public Const Consulta As String = "True"
        Public Const Edicion As String = "Edicion"
        Public Const Agregando As String = "Agregando"
    End Class

    ''' <summary>Columns of the serial numbers being entered.</summary>
    Private NotInheritable Class PColTempSer
        Public Const Cantidad As String = "CANTIDAD"
        Public Const FechaVenc As String = "VENCIMIENTO"
        Public Const Gtin As String = "GTIN"
        Public Const Lote As String = "LOTE"
        Public Const SSerie As String = "SERIE"
        Public Const Serial As String = "SERIAL"
    End Class

    ''' <summary>Columns of the orders and their lines.</summary>
    Private NotInheritable Class PColPedidos
        ''' <summary>
        ''' CantPend has the same text as eTablaDetallePedido.CantidadPendiente, and CantPrep the
        ''' same as PColPedDet.CantPrep, so both classes name the same columns.
        ''' </summary>
        Public Const CantPed As String = "CANTPED"
        Public Const CantPend As String = "CANTPEND"
        Public Const CantPrep As String = "PREPARADO"
        Public Const CantSt As String = "STOCK"
        Public Const NumeroOrden As String = "NUMERO"
    End Class

    Private NotInheritable Class PColPedDet
        Public Const CantPrep As String = "PREPARADO"
        ''' <summary>
        ''' The column name is used exactly as written here and must match the detail table.
        ''' </summary>
        Public Const IdDetSerial As String = "ID_REGLON"
    End Class

    Private NotInheritable Class eTablaPrepara
        ''' <summary>
        ''' Compro and Nombre form each order's line in TextoPedido. Compro also fills
        ''' PedidoAControlar.Compro.
        ''' </summary>
        Public Const Compro As String = "COMPRO"
        ''' <summary>
        ''' Prefixed to the document code to build UseCase: codi "REM" gives "CONS_REM".
        ''' </summary>
        Public Const Comprobante As String = "CONS_"
        ''' <summary>
        ''' The order id read from the grid. It is also the key of the prefiltros that
        ''' FrmExportaciones gets, with the saved document id as its value.
        ''' </summary>
        Public Const IdComp As String = "ID"
        Public Const Nombre As String = "NOMBRE"
        ''' <summary>
        ''' Read as an integer for the same-customer check and as a string for the account passed to
        ''' FrmPreparaControl.
        ''' </summary>
        Public Const NroCliente As String = "CUENTA"
    End Class

    Private NotInheritable Class eTablaDetallePedido
        Public Const CantidadPendiente As String = "CANTPEND"
        ''' <summary>
        ''' Detail rows whose value here is 4 are dropped before merging.
        ''' </summary>
        Public Const Estado As String = "ESTADO"
    End Class

    Private NotInheritable Class eEstado
        ''' <summary>
        ''' Same column text as eTablaDetallePedido.Estado. This one is read from the selected grid
        ''' rows, and all of them must give a single value.
        ''' </summary>
        Public Const Codigo As String = "ESTADO"
    End Class

    ''' <summary>Defaults of the filters.</summary>
    Private NotInheritable Class con
        ''' <summary>
        ''' The default outlet is an Integer, while the default deposit below is the string "1".
        ''' </summary>
        Public Const BocaDefault As Integer = 1
        ''' <summary>
        ''' The order type and the stock condition default to the same text.
        ''' </summary>
        Public Const COMPROPPDefault As String = "PED"
        Public Const STOCKCondicionDefault As String = "PED"
        Public Const STOCKdepositoPreparacionDefault As String = "1"
        Public Const TableStatusYES As String = "True"
    End Class

    ''' <summary>The parameters the saving reads.</summary>
    Private NotInheritable Class eParamHs
        ''' <summary>
        ''' Ent.PH.Setear with this key decides whether the sale's serials are reported to ANMAT
        ''' after saving.
        ''' </summary>
        Public Const GeneraMovAnmat As String = "MOVANMAT"
        ''' <summary>
        ''' When Setear succeeds with this key, PH.MEMO2_ becomes the mail template and PH.TEXTO1_
        ''' the upload's table.
        ''' </summary>
        Public Const SubeCompFact_TipoObjeto As String = "SUBE_COMP"
    End Class

    ''' <summary>The placeholders of the upload mail: the code and number, and the PDF.</summary>
    Private NotInheritable Class eBuscarPorCodigo
        ''' <summary>
        ''' String.Replace compares ordinally, so "{Codigo}" never matches "{Código}". Code "REM"
        ''' and number "0001-12" replace {Codigo} with "REM - 0001-12".
        ''' </summary>
        Public Const Codigo As String = "{Codigo}"
        Public Const Código As String = "{Código}"
    End Class

    ''' <summary>
    ''' The worker's jobs that Consultar and ConsultarSeriales start: the order list (RunAsyncProcess
    ''' CONSULTAR fills dtMovNoCon, which EndAsyncProcess binds to DGPedidos) and the serials of the
    ''' selected line (CONSULTARSERIALESVENTA fills dtSeriales).
    ''' </summary>
    Private NotInheritable Class Worker1Args
        Public Const GridMaestro As String = "CONSULTAR"
        Public Const GridDetalle As String = "CONSULTARSERIALESVENTA"
    End Class

    Private NotInheritable Class FuncionesGlobales
        ''' <summary>
        ''' A yes/no question, asked before printing a picking that was already printed.
        ''' </summary>
        Public Const MsgReimpresionPicking_Str As String = "El picking ya fue impreso. ¿Lo reimprime?"
    End Class

    Private NotInheritable Class Common
        ''' <summary>
        ''' Same text as Titulo, which the shown methods use as the caption of their message boxes.
        ''' </summary>
        Public Const TITULO_MSGBOX As String = "Preparación de pedidos"
        Public Const NombreAplicacion As String = "MelvaZa"
        Public Const ComproNulo As String = ""
        Public Const CadenaNULL As String = ""
    End Class

    Private NotInheritable Class ModConstantesComprobantesControls
        ''' <summary>
        ''' The ROWA and NEO messages come in pairs: a success text, and an error prefix ending in
        ''' ": " for the detail that follows.
        ''' </summary>
        Public Const MENSAJE_AJUSTES_NEO As String = "Se ajustó el stock del robot NEO."
        Public Const MENSAJE_AJUSTES_Rowa As String = "Se ajustó el stock del robot ROWA."
        Public Const MENSAJE_ERROR_NEO As String = "Error al ajustar el stock del robot NEO: "
        Public Const MENSAJE_ERROR_Rowa As String = "Error al ajustar el stock del robot ROWA: "
    End Class

    ''' <summary>The modes of the serial numbers' entry.</summary>
    Private NotInheritable Class Constantes
        Public NotInheritable Class Estado
            ''' <summary>
            ''' The two modes of the serial entry: adding a new entry or modifying an existing one.
            ''' </summary>
            Public Const Nuevo As String = "Nuevo"
            Public Const Modificando As String = "Modificando"
        End Class
    End Class

    ''' <summary>The background jobs of the serial numbers.</summary>
    Private NotInheritable Class BackGW
        Public NotInheritable Class ThreadUI
            ''' <summary>
            ''' Job names that tell the two serial updates apart.
            ''' </summary>
            Public Const ModificarSerial As String = "ModificarSerial"
            Public Const ModificarSerialNuevo As String = "ModificarSerialNuevo"
        End Class
    End Class

    ''' <summary>Names of the buttons the options are told apart by.</summary>
    Private NotInheritable Class btnCorregirSerial
        ''' <summary>
        ''' Holds the button's control name, so code can compare a control's Name to it.
        ''' </summary>
        Public Const Name As String = "BTCorregirSerial"
    End Class

    Private NotInheritable Class BTSalir
        Public Const Name As String = "BTSalir"
    End Class

    Private NotInheritable Class Helper
        Public NotInheritable Class btProcesarTodos
            Public Const Name As String = "BTProcesarTodos"
        End Class
    End Class

    ''' <summary>The columns of the orders' grid, by position.</summary>
    Private NotInheritable Class Cabecera
        Public Const Id As Integer = 0
        ''' <summary>
        ''' Only position Id has a name: name(0) returns "NCOMPROSTK", and name(3) or any other
        ''' position returns an empty string.
        ''' </summary>
        Public Shared Function name(ByVal columna As Integer) As String
            Return If(columna = Id, "NCOMPROSTK", "")
        End Function
    End Class

    ''' <summary>The empty text the screen's texts start with.</summary>
    Private NotInheritable Class fn
        ''' <summary>
        ''' Returns String.Empty on every call.
        ''' </summary>
        Public Shared Function Stl() As String
            Return String.Empty
        End Function
    End Class

    ''' <summary>The serial numbers' kind of voucher and its table, as ConsultarSerialesArticulo takes them.</summary>
    Private NotInheritable Class enuComprobantes
        ''' <summary>
        ''' A Short, to match the voucher-kind parameter that ConsultarSerialesArticulo takes.
        ''' </summary>
        Public Const COM_REMITO As Short = 1
    End Class
    ''' <summary>
    ''' The action name for the normal preparation.
    ''' </summary>
    Private Const COM_ACT_NORMAL As String = "PREPARAR"

    ' Groups of the buttons, titles and separators.
    Private Const GrupoReservas As String = "Reservas"
    ''' <summary>
    ''' GrupoReservas, GRupoIniciarFin and GrupoExportaRobots differ only in their text and in the
    ''' capitalisation of the constant name.
    ''' </summary>
    Private Const GRupoIniciarFin As String = "IniciarFin"
    Private Const GrupoExportaRobots As String = "Robots"
    ''' <summary>
    ''' Hidden items are marked with this text.
    ''' </summary>
    Private Const esoculto As String = "Oculto"
    ''' <summary>
    ''' The form's class name, used as the name of the current method.
    ''' </summary>
    Private Const MetodoActual As String = "FrmPrepara1"
    ''' <summary>
    ''' Used as the caption of every message box in ControlarUnificado and GrabarContableSilencioso.
    ''' </summary>
    Private Const Titulo As String = "Preparación de pedidos"
    Private Const TITULO_MENSAJE As String = "Preparación de pedidos"
    ''' <summary>
    ''' A caption that holds a warning word, not a button's name.
    ''' </summary>
    Private Const BOTON As String = "Atención"
    Private Const CABECERA_NOCON As String = ""
    ''' <summary>
    ''' The two screen titles end in ": " so that more text can follow. The first is for preparation
    ''' and the second for control.
    ''' </summary>
    Private Const StrNameFormulario As String = "Preparación de pedidos: "
    Private Const StrNameFormulario1 As String = "Control de pedidos: "
    ''' <summary>
    ''' Each order's line in TextoPedido is Compro, this separator and Nombre: "PED 12" and "Cliente
    ''' A" become "PED 12 - Cliente A".
    ''' </summary>
    Private Const g_SeparadorCampos As String = " - "
    ''' <summary>
    ''' Joins the order lines, one CRLF between each, in TextoPedido.
    ''' </summary>
    Private Const g_SeparadorLinea As String = vbCrLf

    ' Columns of the orders, their lines and serial numbers, and the parameter of the tools.
    Private Const PIDM_STATUSPREP_COMPROSTOCK_STATUSPREP As String = "STATUSPREP"
    ''' <summary>
    ''' The quantity currently being prepared on an order line.
    ''' </summary>
    Private Const PIDM_CantEnPrep_Comprostock_CantEnPrep As String = "CANTENPREP"
    Private Const PIDM_COLOR_TESA_COMPROESTADO_COLOR As String = "COLOR"
    ''' <summary>
    ''' The column that marks whether an order line may be prepared without stock.
    ''' </summary>
    Private Const PIDM_PreparaSinStk As String = "PREPARASINSTK"
    ''' <summary>
    ''' Same text as PIDM_STATUSPREP_COMPROSTOCK_STATUSPREP, so the header and the lines share one
    ''' column name.
    ''' </summary>
    Private Const PIDM_DETALLESTATUS_STATUSPREP As String = "STATUSPREP"
    Private Const PIDM_TempRenS_TEMPRENCS_CODIGO As String = "CODIGO"
    ''' <summary>
    ''' The serial's id column.
    ''' </summary>
    Private Const PIDM_SERIALES_EMPRESA_ID_SERIE As String = "ID_SERIE"
    Private Const PIDM_Articulos_Series_SERIMPOUTERR_CODIGO As String = "CODIGOLOTE"
    ''' <summary>
    ''' The serial grid's article column. LINEA below holds the line number.
    ''' </summary>
    Private Const PIDM_ColumnasSerie_COLUMSE_CODIGO As String = "ARTICULO"
    Private Const PIDM_ColumnasSerie_COLUMSE_LINENUMBER As String = "LINEA"
    ''' <summary>
    ''' The column read from the tool settings.
    ''' </summary>
    Private Const PIDM_TipoDeHerramientas_BOOLE1_ As String = "LEETRAZAB"

#End Region

End Class
