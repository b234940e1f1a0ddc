' Drives a fiscal printer through a native DLL and exposes it behind the IFiscal interface:
' connecting, querying numbers and status, printing a fiscal voucher built from the data held in
' CCon, printing non-fiscal text, and running X/Z closes and report downloads. Almost every DLL
' call stores its Int32 code in the shared field retorno and passes it to ProcesarRetorno, which
' raises HayAviso for 0 and HayError plus a log line otherwise. ImprimeComprobante gives the
' required order: connect, open voucher, items, other taxes, discounts, rounding, payments, number
' check, close, disconnect. On any failed step it records the printer's number in
' CancelarCabeceraFiscal, cancels and disconnects. fisTot and redTot carry the rounding difference
' from ImprimeComprobante into ImprimoPagos.
Imports System.Runtime.InteropServices
Imports Comunes.FuncionesComunes
Imports System.Text


Namespace BaseForms
''' <summary>
''' Each instance keeps mutable state (retorno, fisTot, redTot, port settings) that consecutive
''' calls read and overwrite, so one instance should drive one voucher at a time from start to
''' finish.
''' </summary>
Public Class EpsonFiscalInterface
    Implements BE_Comprobantes.IFiscal

    'File:
    '   -EpsonFiscalInterface.vb
    '
    'Version:
    '   -1.7
    '
    'Dll Version:
    '   -2.0
    '
    'Versiones Homologadas:
    '   -Sadif G2 v2.8, PartNumber: 80B-06
    '
    'Modo Homologado:   
    '   -"COMPRADOR"
    '
    'Impresora Homologada:
    '   -TM-U220AF

    Private Declare Function ConfigurarVelocidad Lib "EpsonFiscalInterface.dll" (ByVal velocidad As Int32) As Int32
    ''' <summary>
    ''' A Declare with no Ansi, Unicode or Auto modifier marshals String and StringBuilder arguments
    ''' as ANSI text, and this holds for every entry point declared here.
    ''' </summary>
    Private Declare Function ConfigurarPuerto Lib "EpsonFiscalInterface.dll" (ByVal puerto As String) As Int32
    Private Declare Function Conectar Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function Desconectar Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function Cancelar Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function ComenzarLog Lib "EpsonFiscalInterface.dll" (ByVal incluir_tramas_bajo_nivel As Boolean) As Int32
    Private Declare Function DetenerLog Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function PausarLog Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function ReanudarLog Lib "EpsonFiscalInterface.dll" () As Int32

    'Funciones de Consulta:

    Private Declare Function ConsultarUltimoError Lib "EpsonFiscalInterface.dll" () As Int32
    ''' <summary>
    ''' The caller owns the StringBuilder and passes its capacity as the maximum length;
    ''' ProcesarRetorno builds one with MAX_DESCRIPTION capacity and passes that same value.
    ''' </summary>
    Private Declare Function ConsultarDescripcionDeError Lib "EpsonFiscalInterface.dll" (ByVal nro_error As Int32, ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32

    ''' <summary>
    ''' Both version queries return text in the buffer and the major and minor numbers through the
    ''' ByRef arguments.
    ''' </summary>
    Private Declare Function ConsultarVersionDll Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32, ByRef mayor As Int32, ByRef menor As Int32) As Int32
    Private Declare Function ConsultarVersionEquipo Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32, ByRef mayor As Int32, ByRef menor As Int32) As Int32
    Private Declare Function ConsultarNumeroPuntoDeVenta Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32

    ''' <summary>
    ''' tipo_de_comprobante is the numbering id sent as text; NroCompro turns the Int32 into its
    ''' decimal string, so 82 is sent as "82".
    ''' </summary>
    Private Declare Function ConsultarNumeroComprobanteUltimo Lib "EpsonFiscalInterface.dll" (ByVal tipo_de_comprobante As String, ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32
    Private Declare Function ConsultarNumeroComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32
    Private Declare Function ConsultarTipoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32
    Private Declare Function ConsultarSubTotalBrutoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32
    Private Declare Function ConsultarSubTotalNetoComprobanteActual Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32
    ''' <summary>
    ''' Fills respuesta with the raw status value for id_consulta; Estado turns that pair into
    ''' readable text.
    ''' </summary>
    Private Declare Function ConsultarEstado Lib "EpsonFiscalInterface.dll" (ByVal id_consulta As Int32, ByRef respuesta As Int32) As Int32

    Private Declare Function EstablecerEncabezado Lib "EpsonFiscalInterface.dll" (ByVal numero_encabezado As Int32, ByVal descripcion As String) As Int32
    Private Declare Function ConsultarEncabezado Lib "EpsonFiscalInterface.dll" (ByVal numero_encabezado As Int32, ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32
    Private Declare Function EstablecerCola Lib "EpsonFiscalInterface.dll" (ByVal numero_cola As Int32, ByVal descripcion As String) As Int32
    Private Declare Function ConsultarCola Lib "EpsonFiscalInterface.dll" (ByVal numero_cola As Int32, ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32

    Private Declare Function EstablecerFechaHora Lib "EpsonFiscalInterface.dll" (ByVal fecha_hora As String) As Int32
    Private Declare Function ConsultarFechaHora Lib "EpsonFiscalInterface.dll" (ByVal respuesta As StringBuilder, ByVal respuesta_largo_maximo As Int32) As Int32

    ''' <summary>
    ''' id_modificador selects the detailed (500) or summarized (501) audit variant from the
    ''' ID_MODIFICADOR_AUDITORIA constants.
    ''' </summary>
    Private Declare Function ImprimirAuditoria Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Int32, ByVal desde As String, ByVal hasta As String) As Int32

    'Metodos para Descarga de Reportes

    Private Declare Function Descargar Lib "EpsonFiscalInterface.dll" (ByVal desde As String, ByVal hasta As String, ByVal path As String) As Int32
    ''' <summary>
    ''' Takes only a destination path and relies on the printer's own record of which period is
    ''' still pending; GeneraReportesPendientes calls it.
    ''' </summary>
    Private Declare Function DescargarPeriodoPendiente Lib "EpsonFiscalInterface.dll" (ByVal path As String) As Int32
    Private Declare Function ConfimarDescarga Lib "EpsonFiscalInterface.dll" (ByVal hasta As String) As Int32

    ''' <summary>
    ''' Fills the buffer with the first pending day, limited to the given maximum length.
    ''' </summary>
    Private Declare Function ConsultarFechaPrimerJornadaPendiente Lib "EpsonFiscalInterface.dll" (ByVal respuesta_periodo_pendiente As StringBuilder, _
                                                                                                  ByVal respuesta_periodo_pendiente_largo_maximo As Int32) As Int32

    'Funciones de Comprobante:

    Private Declare Function CargarDatosCliente Lib "EpsonFiscalInterface.dll" (ByVal nombre_o_razon_social1 As String, _
                                                                                      ByVal nombre_o_razon_social2 As String, _
                                                                                      ByVal domicilio1 As String, _
                                                                                      ByVal domicilio2 As String, _
                                                                                      ByVal domicilio3 As String, _
                                                                                      ByVal id_tipo_documento As Int32, _
                                                                                      ByVal numero_documento As String, _
                                                                                      ByVal id_responsabilidad_iva As Int32) As Int32
    Private Declare Function CargarComprobanteAsociado Lib "EpsonFiscalInterface.dll" (ByVal descripcion As String) As Int32
    ''' <summary>
    ''' Receives the opening id (1 to 4 for fiscal vouchers, 21 or 22 for non-fiscal ones), not the
    ''' numbering id; GetIDComprobante(True) supplies the fiscal ones.
    ''' </summary>
    Private Declare Function AbrirComprobante Lib "EpsonFiscalInterface.dll" (ByVal id_tipo_documento As Int32) As Int32

    'la impresion de texto extra puede ser interpretada por cada fiscal de una forma. 
    'Por ejemplo la Samsung no respeta el último String dado, si debe cargase 2 veces debe estar repetido
    'es por esto que recomendamos que el String se repita
    Private Declare Function CargarTextoExtra Lib "EpsonFiscalInterface.dll" (ByVal descripcion As String) As Int32

    ''' <summary>
    ''' Quantity, price and the ii_valor amount are passed as text with a period decimal separator,
    ''' which Fmt4 produces.
    ''' </summary>
    Private Declare Function ImprimirItem Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Int32, _
                                                                              ByVal descripcion As String, _
                                                                              ByVal cantidad As String, _
                                                                              ByVal precio As String, _
                                                                              ByVal id_tasa_iva As Int32, _
                                                                              ByVal ii_id As Int32, _
                                                                              ByVal ii_valor As String, _
                                                                              ByVal id_codigo As Int32, _
                                                                              ByVal codigo As String, _
                                                                              ByVal codigo_unidad_matrix As String, _
                                                                              ByVal codigo_unidad_medida As Int32) As Int32


    Private Declare Function ImprimirTextoLibre Lib "EpsonFiscalInterface.dll" (ByVal descripcion As String) As Int32

    ''' <summary>
    ''' monto is text; ImprimoDescuentos and ImprimoRedondeo send three decimals through Fmt3 and a
    ''' rate id of 0.
    ''' </summary>
    Private Declare Function CargarAjuste Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Int32, _
                                                                          ByVal descripcion As String, _
                                                                          ByVal monto As String, _
                                                                          ByVal id_tasa_iva As Int32, _
                                                                          ByVal codigo_interno As String) As Int32

    ''' <summary>
    ''' ImprimoPercepciones passes an AFIP_CODIGO_OTROS_TRIBUTOS code, a two-decimal amount from
    ''' Fmt2 and a rate id, either 0 or an ID_TASA_IVA constant.
    ''' </summary>
    Private Declare Function CargarOtrosTributos Lib "EpsonFiscalInterface.dll" (ByVal codigo_otros_tributos As Int32, _
                                                                                ByVal descripcion As String, _
                                                                                ByVal monto As String, _
                                                                                ByVal id_tasa_iva As Int32) As Int32

    ''' <summary>
    ''' ImprimoPagos always sends 1 installment and empty coupon text, and fills descripcion_extra1
    ''' only for current-account payments.
    ''' </summary>
    Private Declare Function CargarPago Lib "EpsonFiscalInterface.dll" (ByVal id_modificador As Int32, _
                                                                        ByVal codigo_forma_pago As Int32, _
                                                                        ByVal cantidad_cuotas As Int32, _
                                                                        ByVal monto As String, _
                                                                        ByVal descripción_cupones As String, _
                                                                        ByVal descripcion As String, _
                                                                        ByVal descripcion_extra1 As String, _
                                                                        ByVal descripcion_extra2 As String) As Int32

    ''' <summary>
    ''' Both take no arguments and act on the voucher already open in the printer.
    ''' </summary>
    Private Declare Function ImprimirSubtotal Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function CerrarComprobante Lib "EpsonFiscalInterface.dll" () As Int32

    'Funciones de Reportes
    Private Declare Function ImprimirCierreX Lib "EpsonFiscalInterface.dll" () As Int32
    ''' <summary>
    ''' Neither report call opens or closes the connection; CierreX and CierreZ expect the caller to
    ''' have connected.
    ''' </summary>
    Private Declare Function ImprimirCierreZ Lib "EpsonFiscalInterface.dll" () As Int32

    'Manejo de Logo
    Private Declare Function CargarLogo Lib "EpsonFiscalInterface.dll" (ByVal path As String) As Int32
    ''' <summary>
    ''' CargarLogo takes a file path, and EliminarLogo takes no argument.
    ''' </summary>
    Private Declare Function EliminarLogo Lib "EpsonFiscalInterface.dll" () As Int32

    'Funciones de Comando
    Private Declare Function EnviarComando Lib "EpsonFiscalInterface.dll" (ByVal comando As String) As Int32
    ''' <summary>
    ''' Both buffer-based reply readers write into unmanaged memory through an IntPtr and report the
    ''' length actually written through the ByRef argument.
    ''' </summary>
    Private Declare Function ObtenerRespuesta Lib "EpsonFiscalInterface.dll" (ByVal buffer_salida As IntPtr, ByVal largo_buffer_salida As Int32, ByRef largo_final_buffer_salida As Int32) As Int32
    Private Declare Function ObtenerCodigoRetorno Lib "EpsonFiscalInterface.dll" () As Int32

    'Funciones de Estado
    Private Declare Function ObtenerEstadoFiscal Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function ObtenerEstadoImpresora Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function ObtenerCantidadCamposRespuestaExtendida Lib "EpsonFiscalInterface.dll" () As Int32
    Private Declare Function ObtenerRespuestaExtendida Lib "EpsonFiscalInterface.dll" (ByVal numero_campo As Int32, ByVal buffer_salida As IntPtr, ByVal largo_buffer_salida As Int32, ByRef largo_final_buffer_salida As Int32) As Int32

    ''' <summary>
    ''' Every success check in this class compares against the literal 0, which equals this value.
    ''' </summary>
    Private Const ERROR_NINGUNO As Int32 = 0

    ''' <summary>
    ''' Opening ids for AbrirComprobante. GetIDComprobante(True) picks one by voucher label only, so
    ''' letters A, B and M of an invoice all open with 2.
    ''' </summary>
    Private Const ID_TIPO_COMPROBANTE_TIQUET As Int32 = 1
    Private Const ID_TIPO_COMPROBANTE_TIQUE_FACTURA As Int32 = 2
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO As Int32 = 3
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO As Int32 = 4

    ''' <summary>
    ''' The same values 21 and 22 appear again below under longer names; ImprimeComprobanteNoFiscal
    ''' uses the INTERNO one, value 22.
    ''' </summary>
    Private Const ID_TIPO_COMPROBANTE_DNFH_GENERIC As Int32 = 21
    Private Const ID_TIPO_COMPROBANTE_DNFH_INTERNAL_USE As Int32 = 22

    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_REMITO_R As Int32 = 51
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_REMITO_X As Int32 = 52
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_RECIBO_X As Int32 = 53
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_PRESUPUESTO_X As Int32 = 54
    Private Const ID_TIPO_COMPROBANTE_DNFH_VALORIZADO_DONACION As Int32 = 55

    'Estos valores solo se utilizan para indicarle a la impresora que documento no fiscal se abrirá.
    Private Const ID_TIPO_COMPROBANTE_DOCUMENTO_NO_FISCAL_HOMOLOGADO_GENERICO As Int32 = 21
    ''' <summary>
    ''' Opens as internal use; 21 would open the generic non-fiscal document.
    ''' </summary>
    Private Const ID_TIPO_COMPROBANTE_DOCUMENTO_NO_FISCAL_HOMOLOGADO_INTERNO As Int32 = 22

    'Estos valores solo se utilizan en la recuperacion del numero
    Private Const ID_TIPO_COMPROBANTE_TIQUET_T As Int32 = 83
    ''' <summary>
    ''' Each letter has its own numbering id. GetIDComprobante(False) maps an invoice with letter B
    ''' to 82 and a credit note with letter A to 112.
    ''' </summary>
    Private Const ID_TIPO_COMPROBANTE_TIQUE_FACTURA_A As Int32 = 81
    Private Const ID_TIPO_COMPROBANTE_TIQUE_FACTURA_B As Int32 = 82
    Private Const ID_TIPO_COMPROBANTE_TIQUE_FACTURA_M As Int32 = 118
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_T As Int32 = 110
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_A As Int32 = 112
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_B As Int32 = 113
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_M As Int32 = 119
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO_A As Int32 = 115
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO_B As Int32 = 116
    Private Const ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO_M As Int32 = 120


    ''' <summary>
    ''' Target values of TipDoc, which translates the customer's identification code into one of
    ''' these ids.
    ''' </summary>
    Private Const ID_TIPO_DOCUMENTO_NINGUNO As Int32 = 0
    Private Const ID_TIPO_DOCUMENTO_DNI As Int32 = 1
    Private Const ID_TIPO_DOCUMENTO_CUIL As Int32 = 2
    Private Const ID_TIPO_DOCUMENTO_CUIT As Int32 = 3
    Private Const ID_TIPO_DOCUMENTO_CEDULA_IDENTIDAD As Int32 = 4
    Private Const ID_TIPO_DOCUMENTO_PASAPORTE As Int32 = 5
    Private Const ID_TIPO_DOCUMENTO_LIB_CIVICA As Int32 = 6
    Private Const ID_TIPO_DOCUMENTO_LIB_ENROLAMIENTO As Int32 = 7

    ''' <summary>
    ''' Target values of RespIVA; 2 is skipped, and RespIVA maps two inputs each onto 3 and onto 7.
    ''' </summary>
    Private Const ID_RESPONSABILIDAD_IVA_NINGUNO As Int32 = 0
    Private Const ID_RESPONSABILIDAD_IVA_RESPONSABLE_INSCRIPTO As Int32 = 1
    Private Const ID_RESPONSABILIDAD_IVA_NO_RESPONSABLE As Int32 = 3
    Private Const ID_RESPONSABILIDAD_IVA_MONOTRIBUTISTA As Int32 = 4
    Private Const ID_RESPONSABILIDAD_IVA_CONSUMIDOR_FINAL As Int32 = 5
    Private Const ID_RESPONSABILIDAD_IVA_EXENTO As Int32 = 6
    Private Const ID_RESPONSABILIDAD_IVA_NO_CATEGORIZADO As Int32 = 7
    Private Const ID_RESPONSABILIDAD_IVA_MONOTRIBUTISTA_SOCIAL As Int32 = 8
    Private Const ID_RESPONSABILIDAD_IVA_CONTRIBUYENTE_EVENTUAL As Int32 = 9
    Private Const ID_RESPONSABILIDAD_IVA_CONTRIBUYENTE_EVENTUAL_SOCIAL As Int32 = 10
    Private Const ID_RESPONSABILIDAD_IVA_MONOTRIBUTO_INDEPENDIENTE_PROMOVIDO As Int32 = 11

    'para comprobante FACTURA A
    'Modificadores del comprobante
    Private Const ID_MODIFICADOR_AGREGAR_ITEM As Int32 = 200
    ''' <summary>
    ''' ImprimeItem uses AGREGAR_ITEM (200) for a positive quantity, and ImprimoPagos sends the same
    ''' 200 as CargarPago's modifier.
    ''' </summary>
    Private Const ID_MODIFICADOR_ANULAR_ITEM As Int32 = 201
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_RETORNO_ENVASES As Int32 = 202
    Private Const ID_MODIFICADOR_ANULAR_ITEM_RETORNO_ENVASES As Int32 = 203
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_BONIFICACION As Int32 = 204
    Private Const ID_MODIFICADOR_ANULAR_ITEM_BONIFICACION As Int32 = 205
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_DESCUENTO As Int32 = 206
    Private Const ID_MODIFICADOR_ANULAR_ITEM_DESCUENTO As Int32 = 207
    ''' <summary>
    ''' ImprimeItem uses this id when the row's quantity is zero or negative, after first loading a
    ''' fixed extra text line.
    ''' </summary>
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_ANTICIPO As Int32 = 208
    Private Const ID_MODIFICADOR_ANULAR_ITEM_ANTICIPO As Int32 = 209
    Private Const ID_MODIFICADOR_AGREGAR_ITEM_DESCUENTO_ANTICIPO As Int32 = 210
    Private Const ID_MODIFICADOR_ANULAR_ITEM_DESCUENTO_ANTICIPO As Int32 = 211
    ''' <summary>
    ''' ImprimoDescuentos and ImprimoRedondeo send 400 for an amount that lowers the total and 401
    ''' for one that raises it.
    ''' </summary>
    Private Const ID_MODIFICADOR_DESCUENTO As Int32 = 400
    Private Const ID_MODIFICADOR_AJUSTE As Int32 = 401
    Private Const ID_MODIFICADOR_AJUSTE_NEGATIVO As Int32 = 402
    Private Const ID_MODIFICADOR_AUDITORIA_DETALLADA As Int32 = 500
    Private Const ID_MODIFICADOR_AUDITORIA_RESUMIDA As Int32 = 501

    'para otros tributos
    Private Const ID_MODIFICADOR_AGREGAR As Int32 = 200
    ''' <summary>
    ''' Shares values 200 and 201 with the item modifiers above.
    ''' </summary>
    Private Const ID_MODIFICADOR_ANULAR As Int32 = 201

    'Tasas de iva
    Private Const ID_TASA_IVA_NINGUNO As Int32 = 0
    Private Const ID_TASA_IVA_NO_GRAVADO As Int32 = 2
    ''' <summary>
    ''' ImprimeItem chooses only among EXENTO (1), 10_50 (4) and 21_00 (5). The ids do not follow
    ''' rate order: exempt is 1 and not taxed is 2.
    ''' </summary>
    Private Const ID_TASA_IVA_EXENTO As Int32 = 1
    Private Const ID_TASA_IVA_10_50 As Int32 = 4
    Private Const ID_TASA_IVA_21_00 As Int32 = 5


    'id para impuesto interno
    Private Const ID_IMPUESTO_NINGUNO As Int32 = 0
    ''' <summary>
    ''' ImprimeItem sends FIJO for a positive quantity and NINGUNO otherwise.
    ''' </summary>
    Private Const ID_IMPUESTO_INTERNO_FIJO As Int32 = 1
    Private Const ID_IMPUESTO_INTERNO_PORCENTUAL As Int32 = 2

    'tipos de codigos a imprimir

    Private Const ID_CODIGO_INTERNO As Int32 = 1
    ''' <summary>
    ''' ImprimeItem always sends ID_CODIGO_INTERNO, together with the sanitized product code.
    ''' </summary>
    Private Const ID_CODIGO_MATRIX As Int32 = 2

    'Codigos de unidades de medida

    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_SIN_DESCRIPCION As Int32 = 0
    ''' <summary>
    ''' Gaps in the sequence (6, 38 to 40, 42 to 46, 56 to 60) are codes that are not defined here.
    ''' </summary>
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO As Int32 = 1
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_METROS As Int32 = 2
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_METRO_CUADRADO As Int32 = 3
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_METRO_CUBICO As Int32 = 4
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_LITROS As Int32 = 5
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UNIDAD As Int32 = 7
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_PAR As Int32 = 8
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_DOCENA As Int32 = 9
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_QUILATE As Int32 = 10
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILLAR As Int32 = 11
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MEGA_U_INTER_ACT_ANTIB As Int32 = 12
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UNIDAD_INT_ACT_INMUNG As Int32 = 13
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO As Int32 = 14
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILIMETRO As Int32 = 15
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILIMETRO_CUBICO As Int32 = 16
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOMETRO As Int32 = 17
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_HECTOLITRO As Int32 = 18
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MEGA_UNIDAD_INT_ACT_INMUNG As Int32 = 19
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_CENTIMETRO As Int32 = 20
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO_ACTIVO As Int32 = 21
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO_ACTIVO As Int32 = 22
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO_BASE As Int32 = 23
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UIACTHOR As Int32 = 24
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_JGO_PQT_MAZO_NAIPES As Int32 = 25
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MUIACTHOR As Int32 = 26
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_CENTIMETRO_CUBICO As Int32 = 27
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UIACTANT As Int32 = 28
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_TONELADA As Int32 = 29
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_DECAMETRO_CUBICO As Int32 = 30
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_HECTOMETRO_CUBICO As Int32 = 31
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOMETRO_CUBICO As Int32 = 32
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MICROGRAMO As Int32 = 33
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_NANOGRAMO As Int32 = 34
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_PICOGRAMO As Int32 = 35
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MUIACTANT As Int32 = 36
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_UIACTIG As Int32 = 37
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILIGRAMO As Int32 = 41
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILILITRO As Int32 = 47
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_CURIE As Int32 = 48
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MILICURIE As Int32 = 49
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MICROCURIE As Int32 = 50
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_U_INTER_ACT_HORMONAL As Int32 = 51
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MEGA_U_INTER_ACT_HORMONAL As Int32 = 52
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO_BASE As Int32 = 53
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_GRUESA As Int32 = 54
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_MUIACTIG As Int32 = 55
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_KILOGRAMO_BRUTO As Int32 = 61
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_PACK As Int32 = 62
    Private Const AFIP_CODIGO_UNIDAD_MEDIDA_HORMA As Int32 = 63
    'Hasta aqui se incluyeron los códigos de unidades de medida descriptos en el ANEXO I de la Resolución General AFIP No 4291

    'Códigos de otros tributos

    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTOS_NACIONALES As Int32 = 1
    ''' <summary>
    ''' ImprimoPercepciones uses INGRESOS_BRUTOS (5), PERCEPCION_DE_IVA (6) and OTRAS_PERCEPCIONES
    ''' (9).
    ''' </summary>
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTOS_PROVINCIAL As Int32 = 2
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTO_MUNICIPAL As Int32 = 3
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_IMPUESTO_INTERNOS As Int32 = 4
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_INGRESOS_BRUTOS As Int32 = 5
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_DE_IVA As Int32 = 6
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_DE_INGRESOS_BRUTOS As Int32 = 7
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_POR_IMPUESTOS_MUNICIPALES As Int32 = 8
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_OTRAS_PERCEPCIONES As Int32 = 9
    Private Const AFIP_CODIGO_OTROS_TRIBUTOS_OTROS As Int32 = 99

    'Códigos de formas de pago
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CARTA_DE_CREDITO_DOCUMENTARIO As Int32 = 1
    ''' <summary>
    ''' ImprimoPagos uses EFECTIVO (8), TARJETA_DE_CREDITO (20), TARJETA_DE_DEBITO (21) and
    ''' CUENTA_CORRIENTE (6).
    ''' </summary>
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CARTAS_DE_CREDITO_SIMPLE As Int32 = 2
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CHEQUE As Int32 = 3
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CHEQUES_CANCELATORIOS As Int32 = 4
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CREDITO_DOCUMENTARIO As Int32 = 5
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_CUENTA_CORRIENTE As Int32 = 6
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_DEPOSITO As Int32 = 7
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_EFECTIVO As Int32 = 8
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_ENDOSO_DE_CHEQUE As Int32 = 9
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_FACTURA_DE_CREDITO As Int32 = 10
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_GARANTIAS_BANCARIAS As Int32 = 11
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_GIROS As Int32 = 12
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_LETRAS_DE_CAMBIO As Int32 = 13
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_MEDIOS_DE_PAGO_DE_COMERCIO_EXTERIOR As Int32 = 14
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_ORDEN_DE_PAGO_DOCUMENTARIA As Int32 = 15
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_ORDEN_DE_PAGO_SIMPLE As Int32 = 16
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_PAGO_CONTRA_REEMBOLSO As Int32 = 17
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_REMESA_DOCUMENTARIA As Int32 = 18
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_REMESA_SIMPLE As Int32 = 19
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_CREDITO As Int32 = 20
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_DEBITO As Int32 = 21
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TICKET As Int32 = 22
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TRANSFERENCIA_BANCARIA As Int32 = 23
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_TRANSFERENCIA_NO_BANCARIA As Int32 = 24
    Private Const AFIP_CODIGO_FORMA_DE_PAGO_OTROS_MEDIOS As Int32 = 99

    'Funciones de Estado
    Private Const DOC_EN_PROGRESO As Int32 = 1003
    ''' <summary>
    ''' Status query ids for ConsultarEstado. Estado has a Case for each of them, and an id with no
    ''' Case there gives "Error no definido".
    ''' </summary>
    Private Const SUBESTADOS As Int32 = 1006
    Private Const JORNADA_FISCAL As Int32 = 1007
    Private Const ESTADO_MEM_TRANSACCIONES As Int32 = 1009
    Private Const ESTADO_MEM_FISCAL As Int32 = 1011
    Private Const MODO_TECNICO As Int32 = 1012
    Private Const ESTADO_CERTIFICADOS_DIGITALES As Int32 = 1013
    Private Const MODO_FUNCIONAMIENTO_EQUIPO As Int32 = 1015

    ''' <summary>
    ''' The 7000 range covers printer stations and sensors. EstaLista reads only IMPRESORA_EN_LINEA
    ''' and IMPRESORA_CON_ERROR from it.
    ''' </summary>
    Private Const ESTADO_ESTACION_RECIBOS As Int32 = 7001
    Private Const ESTADO_ESTACION_JOURNAL As Int32 = 7003
    Private Const ESTADO_ESTACION_SLIP_SENSOR_VALIDACION As Int32 = 7004
    Private Const ESTADO_ESTACION_SLIP_SENSOR_TOF As Int32 = 7005
    Private Const ESTADO_ESTACION_SLIP_SENSOR_BOF As Int32 = 7006
    Private Const ESTADO_ESTACION_SLIP_VALIDACION_SENSOR_ESPERA As Int32 = 7008
    Private Const ESTADO_ESTACION_SELECCIONADA As Int32 = 7010
    Private Const ESTADO_CAJON_DINERO As Int32 = 7012
    Private Const ESTADO_TAPA As Int32 = 7013
    Private Const IMPRESORA_CON_ERROR As Int32 = 7014
    Private Const IMPRESORA_EN_LINEA As Int32 = 7015

    ''' <summary>
    ''' The first status that EstaLista queries; Estado maps 0, 1 and 2 to the texts EstaLista
    ''' compares.
    ''' </summary>
    Private Const ESTADO_CONEXION As Int32 = 9003


    ''' <summary>
    ''' Capacity of every query reply buffer, passed to the DLL as the reply's maximum length.
    ''' MAX_DESCRIPTION sizes the error text buffer and the command buffers.
    ''' </summary>
    Private Const MAX_ANSWER As Int32 = 65536
    Private Const MAX_DESCRIPTION As Int32 = 10000
    Private Const MAX_COMMAND As Int32 = 10000

    ''' <summary>
    ''' Last DLL return code, overwritten by nearly every method. After a call to another method of
    ''' this class it holds that method's last code, and several Boolean results are just retorno =
    ''' 0.
    ''' </summary>
    Private retorno As Int32 = 0
    Private nroip_ As String = ""

    ''' <summary>
    ''' Dates are sent as text in DATE_SHORT_FORMAT, and the path goes through unchanged. Unlike
    ''' NumeroActual and PtoVta, this method does not open or close a connection.
    ''' </summary>
    Public Sub GeneraReportesPorFechas(ByVal desde As Date, ByVal hasta As Date, ByVal strPath As String)
        retorno = Descargar(desde.ToString(DATE_SHORT_FORMAT), hasta.ToString(DATE_SHORT_FORMAT), strPath)
        ProcesarRetorno(retorno, "GeneraReportesPorFechas") 'falta mensajes locales
    End Sub

    ''' <summary>
    ''' Reports only through ProcesarRetorno and returns nothing, so callers learn the outcome from
    ''' HayError or HayAviso.
    ''' </summary>
    Public Sub GeneraReportesPendientes(ByVal strPath As String)
        retorno = DescargarPeriodoPendiente(strPath)
        ProcesarRetorno(retorno, "GeneraReportesPendientes") 'falta mensajes locales
    End Sub

    ''' <summary>
    ''' Voucher context read by most methods (Com, Letra, Cab, Tit, EN). It must be set before
    ''' NumeroActual, InicioComprobante or any printing method, or those members are read through
    ''' Nothing.
    ''' </summary>
    Private CCon_ As BE_Comprobantes.BEComproCon
    ''' <summary>
    ''' Stays Nothing until set. In VB, Nothing compares equal to "", so IniciarConexion skips speed
    ''' setup for an unset port.
    ''' </summary>
    Private puerto_ As String = vbNullString
    Private LimiteTicketB_, LimiteFacturaA_ As Decimal
    ''' <summary>
    ''' Baud rate passed to ConfigurarVelocidad, and only when Puerto is non-empty.
    ''' </summary>
    Private velocidad_ As Int32 = 9600
    ''' <summary>
    ''' When True, a final-consumer sale is opened as a letter-based invoice instead of a ticket,
    ''' with customer data loaded. It also switches ImprimeItem to the unit price column.
    ''' </summary>
    Private TicketsEnFacturaB_ As Boolean = False


    ''' <summary>
    ''' Holds the reference as given. Every voucher method reads the current value each time, so
    ''' replacing it mid-voucher changes what later steps send.
    ''' </summary>
    Public Property CCon As BE_Comprobantes.BEComproCon Implements BE_Comprobantes.IFiscal.CCon
        Get
            Return CCon_
        End Get
        Set(ByVal value As BE_Comprobantes.BEComproCon)
            CCon_ = value
        End Set
    End Property

    Public Property NroIP As String Implements BE_Comprobantes.IFiscal.NroIP
        Get
            Return nroip_
        End Get
        Set(ByVal value As String)
            nroip_ = value
        End Set
    End Property

    ''' <summary>
    ''' ProcesarRetorno raises HayError with "Error:n" and the DLL's description, and the catch
    ''' blocks raise it with the exception's Source and Message. HayAviso carries success notices
    ''' and status traces.
    ''' </summary>
    Public Event HayError(ByVal Clase As String, ByVal Leyenda As String) Implements BE_Comprobantes.IFiscal.HayError
    Public Event HayAviso(ByVal Clase As String, ByVal Leyenda As String) Implements BE_Comprobantes.IFiscal.HayAviso

    ''' <summary>
    ''' Never throws and never changes the retorno field, because the parameter of the same name
    ''' shadows it, so callers still test the field themselves. For code 0 it raises HayAviso("0",
    ''' mensaje). For a nonzero code, say 7, it asks the DLL for the description, raises
    ''' HayError("Error:7", description) and appends a line with the current time, mensaje,
    ''' "Error:7" and the description to EpsonFiscalWrapperLog.txt under LOCAL_PATH. The return
    ''' value of ConsultarDescripcionDeError is discarded, so the description is whatever text the
    ''' buffer holds afterwards.
    ''' </summary>
    Private Sub ProcesarRetorno(ByVal retorno As Int32, ByVal mensaje As String)

        Dim buffer As StringBuilder = New StringBuilder(MAX_DESCRIPTION)
        Dim msg_error As String

        If retorno = 0 Then
            RaiseEvent HayAviso(retorno.ToString, mensaje)
        Else
            ConsultarDescripcionDeError(retorno, buffer, MAX_DESCRIPTION)
            msg_error = String.Format("Error:{0}", retorno)
            RaiseEvent HayError(msg_error, buffer.ToString)
            WriteServiceLog(LOCAL_PATH & "\EpsonFiscalWrapperLog.txt", Now.ToString & " " & mensaje & " " & msg_error & "-" & buffer.ToString, False)
        End If
    End Sub

    ''' <summary>
    ''' Prints the report, then reports the code through ProcesarRetorno; it neither returns a
    ''' result nor opens or closes a connection.
    ''' </summary>
    Public Sub CierreX()
        retorno = ImprimirCierreX()
        ProcesarRetorno(retorno, "CierreX")
    End Sub

    Public Sub CierreZ()
        retorno = ImprimirCierreZ()
        ProcesarRetorno(retorno, "CierreZ")
    End Sub

    ''' <summary>
    ''' Sends two raw command strings 500 ms apart, reusing one buffer that is cleared between them.
    ''' Each code is reported separately, and retorno ends with the second one.
    ''' </summary>
    Public Sub AbroCajon()
        Dim buffer As StringBuilder = New StringBuilder(MAX_DESCRIPTION)

        buffer.Append("ESC p")
        retorno = EnviarComando(buffer.ToString())
        ProcesarRetorno(retorno, "AbroCajon " + buffer.ToString)

        System.Threading.Thread.Sleep(500)

        buffer.Clear()
        buffer.Append("ESC v")
        retorno = EnviarComando(buffer.ToString())
        ProcesarRetorno(retorno, "AbroCajon " + buffer.ToString)
    End Sub

    ''' <summary>
    ''' Passes the caller's command text unchanged to EnviarComando; the StringBuilder only copies
    ''' it.
    ''' </summary>
    Public Sub TiroComando(ByVal scomando As String)
        Dim buffer As StringBuilder = New StringBuilder(MAX_DESCRIPTION)

        buffer.Append(scomando)
        retorno = EnviarComando(buffer.ToString())
        ProcesarRetorno(retorno, "Comando " + scomando)
    End Sub

    ''' <summary>
    ''' Estaba becomes True only when this call had to connect, so the connection is closed only if
    ''' this call opened it; a caller that was already connected stays connected. With a voucher
    ''' open, the printer's current number is returned; otherwise the last number issued for this
    ''' voucher's type is returned, using the numbering id from GetIDComprobante(). For a letter
    ''' outside A, B and M, that id is -1 and is sent as "-1".
    ''' </summary>
    Public Function NumeroActual() As Int32
        Dim Estaba As Boolean = False
        If Not EstaLista() Then
            IniciarConexion()
            Estaba = True
        End If
        Dim n As Int32 = 0

        If EstaEnProceso() Then
            Dim buffer As StringBuilder = New StringBuilder(MAX_ANSWER)
            retorno = ConsultarNumeroComprobanteActual(buffer, MAX_ANSWER)
            ProcesarRetorno(retorno, "ConsultarNumeroComprobanteActual")

            n = NNInt32(buffer.ToString)
        Else
            n = NroCompro(GetIDComprobante(), CCon_.Codigo & "-" & CCon_.Letra)
        End If
        If Estaba Then
            FinConexion()
        End If

        Return n
    End Function

    ''' <summary>
    ''' nombre only labels the log and event message; the number comes from parsing the reply buffer
    ''' with NNInt32.
    ''' </summary>
    Private Function NroCompro(ByVal tipo As Int32, ByVal nombre As String) As Int32
        Dim buffer As StringBuilder = New StringBuilder(MAX_ANSWER)
        retorno = ConsultarNumeroComprobanteUltimo(tipo.ToString, buffer, MAX_ANSWER)
        ProcesarRetorno(retorno, "ConsultarNumeroU " + nombre)
        Return NNInt32(buffer.ToString)
    End Function

    ''' <summary>
    ''' These shortcuts query a fixed numbering id and, unlike NumeroActual, do not open or close a
    ''' connection.
    ''' </summary>
    Public Function UltimoNroFacA() As Int32
        Return NroCompro(ID_TIPO_COMPROBANTE_TIQUE_FACTURA_A, "UltimoNroFacA")
    End Function

    Public Function UltimoNroFacB() As Int32
        Return NroCompro(ID_TIPO_COMPROBANTE_TIQUE_FACTURA_B, "UltimoNroFacB")
    End Function

    Public Function UltimoNroNCRA() As Int32
        Return NroCompro(ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_A, "UltimoNroNCRA")
    End Function

    Public Function UltimoNroNCRB() As Int32
        Return NroCompro(ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_B, "UltimoNroNCRB")
    End Function

    Public Function UltimoTicket() As Int32
        Return NroCompro(ID_TIPO_COMPROBANTE_TIQUET_T, "UltimoTicket")
    End Function

    ''' <summary>
    ''' Uses the same temporary-connection pattern as NumeroActual. The reply text also goes into
    ''' the ProcesarRetorno message, so it shows up in HayAviso.
    ''' </summary>
    Public Function PtoVta() As Int32
        Dim Estaba As Boolean = False
        If Not EstaLista() Then
            IniciarConexion()
            Estaba = True
        End If
        Dim buffer As StringBuilder = New StringBuilder(MAX_ANSWER)
        retorno = ConsultarNumeroPuntoDeVenta(buffer, MAX_ANSWER)
        ProcesarRetorno(retorno, "ConsultarNPuntoDeVenta " + buffer.ToString)

        Dim n As Int32 = NNInt32(buffer.ToString)
        If Estaba Then
            FinConexion()
        End If

        Return n
    End Function

    ''' <summary>
    ''' Returns "" when the query fails. Reading retorno here sees the query's code because
    ''' ProcesarRetorno leaves the field unchanged.
    ''' </summary>
    Public Function GetEncabezado(ByVal id As Int32) As String
        Dim buffer As StringBuilder = New StringBuilder(MAX_ANSWER)
        Dim sid As String = id.ToString
        retorno = ConsultarEncabezado(id, buffer, MAX_ANSWER)
        ProcesarRetorno(retorno, "ConsultarEncabezado " & sid & " " & buffer.ToString)
        If retorno = 0 Then
            Return buffer.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Sets the header line directly, with no connection handling of its own.
    ''' </summary>
    Public Sub SetEncabezado(ByVal id As Int32, ByVal texto As String)
        retorno = EstablecerEncabezado(id, texto)
        ProcesarRetorno(retorno, "SetEncabezado " + id.ToString + " " + texto)
    End Sub


    Public Function GetCola(ByVal id As Int32) As String
        Dim buffer As StringBuilder = New StringBuilder(MAX_ANSWER)
        Dim sid As String = id.ToString
        retorno = ConsultarCola(id, buffer, MAX_ANSWER)
        ProcesarRetorno(retorno, "ConsultarCola " & sid & " " & buffer.ToString)
        If retorno = 0 Then
            Return buffer.ToString
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Any exception, whether from the DLL call or from an event handler reached through
    ''' ProcesarRetorno, is caught and dropped, so FinComprobante carries on to close the voucher.
    ''' </summary>
    Public Sub SetCola(ByVal id As Int32, ByVal texto As String)
        Try
            retorno = EstablecerCola(id, texto)
            ProcesarRetorno(retorno, "SetCola " + id.ToString + " " + texto)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns one status query into text. If the DLL call fails, the code is reported and
    ''' "Desconocido" is returned without raising HayAviso. Otherwise the nested Select maps (id,
    ''' valor) to text, and a valor with no Case leaves "". It then raises HayAviso(id,
    ''' "valor-text"); for example ESTADO_CONEXION with valor 1 raises ("9003", "1-Lista Para Enviar
    ''' Comandos"). EstaLista and EstaEnProceso compare these exact texts, so changing a string here
    ''' changes their results.
    ''' </summary>
    Private Function Estado(ByVal id As Int32) As String
        ' Nothing for an Int32 is 0, the value left in place if the DLL writes nothing.
        Dim valor As Int32 = Nothing
        Dim msg As String = ""

        retorno = ConsultarEstado(id, valor)
        If retorno <> 0 Then
            ProcesarRetorno(retorno, "Consultar Estado id: " + id.ToString)
            Return "Desconocido"
        End If

        Select Case id
            ' EstaEnProceso tests only for "No hay comprobante", so every other text, including ""
            ' for 5, 7 or 9, counts as a voucher in progress.
            Case DOC_EN_PROGRESO
                Select Case valor
                    Case 0
                        msg = "No hay comprobante"
                    Case 1
                        msg = "Inicio comprobante"
                    Case 2
                        msg = "Cargando Items"
                    Case 3
                        msg = "Cargando Percepciones"
                    Case 4
                        msg = "Cargando Pagos"
                    Case 6
                        msg = "Comprobante Cerrado"
                    Case 8
                        msg = "Cerrando"
                    Case 10
                        msg = "Cancelando"
                End Select

            Case SUBESTADOS
                Select Case valor
                    Case 0
                        msg = "Sin subestados"
                    Case 1
                        msg = "Cargando texto extra"
                    Case 2
                        msg = "Comprobante asociado cargado"
                    Case 3
                        msg = "Cargando datos del cliente"
                    Case 4
                        msg = "Imprimiendo el subtotal"
                    Case 5
                        msg = "Imprimiendo cierre X"
                    Case 6
                        msg = "Abriendo el cajón"
                    Case 7
                        msg = "Auditando totales"
                End Select

            Case JORNADA_FISCAL
                ' Only 0 means open; any other value reads as closed.
                If valor = 0 Then
                    msg = "Jornada Abierta"
                Else
                    msg = "Jornada Cerrada"
                End If

            Case ESTADO_MEM_TRANSACCIONES
                Select Case valor
                    Case 0
                        msg = "Funcionando"
                    Case 1
                        msg = "Memoria de Trabajo Llena"
                    Case 2
                        msg = "Memoria de Trabajo a Punto de Llenarse"
                    Case 3
                        msg = "Memoria de Trabajo Llenándose"
                End Select

            Case ESTADO_MEM_FISCAL
                Select Case valor
                    Case 0
                        msg = "Sin Memoria Fiscal"
                    Case 1
                        msg = "Memoria Fiscal Llena"
                    Case 2
                        msg = "Memoria Fiscal Virgen"
                    Case 3
                        msg = "Memoria Fiscal No Inicializada"
                End Select

            Case MODO_TECNICO
                Select Case valor
                    Case 0
                        msg = "Modo Técnico Activado"
                    Case 1
                        msg = "Modo Técnico Desactivado"
                End Select

            Case ESTADO_CERTIFICADOS_DIGITALES
                Select Case valor
                    Case 0
                        msg = "Cargado"
                    Case 1
                        msg = "No Cargado"
                End Select

            Case MODO_FUNCIONAMIENTO_EQUIPO
                Select Case valor
                    Case 0
                        msg = "Modo Fiscal"
                    Case 1
                        msg = "Modo Entrenamiento"
                    Case 2
                        msg = "Modo Servicio"
                    Case 3
                        msg = "Modo Homologación"
                    Case 15
                        msg = "Error"
                End Select

            Case ESTADO_ESTACION_RECIBOS
                Select Case valor
                    Case 0
                        msg = "Recibos Fuera de Línea"
                    Case 1
                        msg = "Recibos En Línea"
                    Case 2
                        msg = "Recibos Con Técnico"
                End Select

            Case ESTADO_ESTACION_JOURNAL
                Select Case valor
                    Case 0
                        msg = "Recibos Fuera de Línea"
                    Case 1
                        msg = "Recibos En Línea"
                    Case 2
                        msg = "Recibos Con Técnico"
                End Select

            Case ESTADO_ESTACION_SLIP_SENSOR_VALIDACION
                Select Case valor
                    Case 0
                        msg = "Slip Ausente"
                    Case 1
                        msg = "Slip Presente"
                End Select

            Case ESTADO_ESTACION_SLIP_SENSOR_TOF
                Select Case valor
                    Case 0
                        msg = "Slip Ausente"
                    Case 1
                        msg = "Slip Presente"
                End Select

            Case ESTADO_ESTACION_SLIP_SENSOR_BOF
                Select Case valor
                    Case 0
                        msg = "Slip Ausente"
                    Case 1
                        msg = "Slip Presente"
                End Select

            Case ESTADO_ESTACION_SLIP_VALIDACION_SENSOR_ESPERA
                Select Case valor
                    Case 0
                        msg = "Sin Slip Para Validación"
                    Case 1
                        msg = "Slip En Espera de Validación"
                    Case 2
                        msg = "Slip Con Demora en la Validación"
                End Select

            Case ESTADO_ESTACION_SELECCIONADA
                Select Case valor
                    Case 0
                        msg = "Sin Estación Seleccionada"
                    Case 1
                        msg = "Estación Slip Seleccionada"
                    Case 2
                        msg = "Estación Recibo Seleccionada"
                    Case 3
                        msg = "Estación Journal Seleccionada"
                End Select

            Case ESTADO_CAJON_DINERO
                Select Case valor
                    Case 0
                        msg = "Cerrado"
                    Case 1
                        msg = "Abierto"
                End Select

            Case ESTADO_TAPA
                Select Case valor
                    Case 0
                        msg = "Cerrada"
                    Case 1
                        msg = "Abierta"
                End Select

            Case IMPRESORA_CON_ERROR
                Select Case valor
                    Case 0
                        msg = "Sin Errores"
                    Case 1
                        msg = "Con Errores"
                End Select

            ' In this mapping 0 means online. EstaLista requires exactly "En Línea".
            Case IMPRESORA_EN_LINEA
                Select Case valor
                    Case 0
                        msg = "En Línea"
                    Case 1
                        msg = "Fuera de Línea"
                End Select

            ' EstaLista rejects "Desconectado" and any text starting with "Obteniendo", so the
            ' accepted case is 1.
            Case ESTADO_CONEXION
                Select Case valor
                    Case 0
                        msg = "Desconectado"
                    Case 1
                        msg = "Lista Para Enviar Comandos"
                    Case 2
                        msg = "Obteniendo Respuesta"
                End Select

            Case Else
                msg = "Error no definido"

        End Select

        RaiseEvent HayAviso(id.ToString, valor.ToString & "-" & msg)
        Return msg
    End Function

    ''' <summary>
    ''' Runs up to three status queries, stopping at the first one that fails: the connection must
    ''' be neither disconnected nor waiting for a reply, the printer must be online, and it must
    ''' report no errors. A failed query yields "Desconocido", which passes the first test but
    ''' cannot equal "En Línea" or "Sin Errores", so the result is then False. Each query also
    ''' raises HayAviso or HayError.
    ''' </summary>
    Public Function EstaLista() As Boolean
        Dim conexion As String = Estado(ESTADO_CONEXION)

        If conexion <> "Desconectado" And Not (conexion.StartsWith("Obteniendo")) Then
            If Estado(IMPRESORA_EN_LINEA) = "En Línea" Then
                If Estado(IMPRESORA_CON_ERROR) = "Sin Errores" Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' True for any text other than "No hay comprobante", including "Desconocido" when the status
    ''' query itself fails.
    ''' </summary>
    Public Function EstaEnProceso() As Boolean
        Return Estado(DOC_EN_PROGRESO) <> "No hay comprobante"
    End Function

    ''' <summary>
    ''' Val reads the leading number with a period decimal whatever the culture and stops at the
    ''' first character it cannot parse, so "1234.50" gives 1234.5 and an empty reply gives 0.
    ''' </summary>
    Private Function ObtenerSubtotal(ByVal subtotal_bruto As Boolean) As Decimal
        Dim buffer As StringBuilder = New StringBuilder(MAX_ANSWER)
        Dim msg As String = vbNullString

        If subtotal_bruto Then
            msg = "Subtotal Bruto"
            retorno = ConsultarSubTotalBrutoComprobanteActual(buffer, MAX_ANSWER)
        Else
            msg = "Subtotal Neto"
            retorno = ConsultarSubTotalNetoComprobanteActual(buffer, MAX_ANSWER)
        End If

        ProcesarRetorno(retorno, msg)

        Return NNDecimal(Val(buffer.ToString))
    End Function

    Public Function SubtotalNeto() As Decimal
        Return ObtenerSubtotal(False)
    End Function

    ''' <summary>
    ''' Returns the gross subtotal, not the net one. ImprimeComprobante compares this value with
    ''' CCon.Cab.TOTAL_ to find the rounding difference.
    ''' </summary>
    Public Function Total() As Decimal
        Return ObtenerSubtotal(True)
    End Function

    Public Property Puerto() As String
        Get
            Return puerto_
        End Get
        Set(ByVal value As String)
            puerto_ = value
        End Set
    End Property
    ''' <summary>
    ''' Both limits are only stored and returned by their properties.
    ''' </summary>
    Public Property LimiteTicketB() As Decimal
        Get
            Return LimiteTicketB_
        End Get
        Set(ByVal value As Decimal)
            LimiteTicketB_ = value
        End Set
    End Property

    Public Property LimiteFacturaA() As Decimal
        Get
            Return LimiteFacturaA_
        End Get
        Set(ByVal value As Decimal)
            LimiteFacturaA_ = value
        End Set
    End Property


    Public Property Velocidad() As Int32
        Get
            Return velocidad_
        End Get
        Set(ByVal value As Int32)
            velocidad_ = value
        End Set
    End Property

    Public Property TicketsEnFacturaB() As Boolean
        Get
            Return TicketsEnFacturaB_
        End Get
        Set(ByVal value As Boolean)
            TicketsEnFacturaB_ = value
        End Set
    End Property


    ''' <summary>
    ''' ConfigurarPuerto is always called, even with an empty port, while the speed is set only for
    ''' a non-empty port. Only Conectar's code is reported and decides the Boolean result.
    ''' </summary>
    Public Function IniciarConexion() As Boolean
        ConfigurarPuerto(Puerto)
        If Puerto <> "" Then
            If Puerto.Length > 0 Then
                ConfigurarVelocidad(Velocidad)
            End If
        End If

        retorno = Conectar()
        ProcesarRetorno(retorno, "Iniciar Conexion")
        Return retorno = 0

    End Function

    ''' <summary>
    ''' Translates the customer's identification code into the DLL's document ids: 1 becomes CUIT
    ''' (3), 2 CUIL (2), 3 DNI (1), 4 LIB_CIVICA (6), 5 LIB_ENROLAMIENTO (7), and anything else
    ''' NINGUNO (0).
    ''' </summary>
    Private Function TipDoc(ByVal t As Int32) As Int32
        Select Case t
            Case 1
                Return 3
            Case 2
                Return 2
            Case 3
                Return 1
            Case 4
                Return 6
            Case 5
                Return 7
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Translates the customer's VAT regime code: 1 becomes RESPONSABLE_INSCRIPTO (1), 2 and 8
    ''' NO_RESPONSABLE (3), 3 CONSUMIDOR_FINAL (5), 4 EXENTO (6), 5 and 7 NO_CATEGORIZADO (7), 6
    ''' MONOTRIBUTISTA (4), and anything else NINGUNO (0).
    ''' </summary>
    Private Function RespIVA(ByVal t As Int32) As Int32
        Select Case t
            Case 1
                Return 1
            Case 2
                Return 3
            Case 3
                Return 5
            Case 4
                Return 6
            Case 5
                Return 7
            Case 6
                Return 4
            Case 7
                Return 7
            Case 8
                Return 3
            Case Else
                Return 0
        End Select
    End Function


    ''' <summary>
    ''' Sends the customer's name, three address lines (DOMICI_, BARRIO_ and TELEFO_ fill domicilio1
    ''' to domicilio3), document type, number and VAT regime. The second name line is always empty,
    ''' and an empty address is sent as "-".
    ''' </summary>
    Public Function DatosCliente() As Boolean
        Dim c As CUENTAS = CCon.Tit
        If c.DOMICI_ = "" Then
            c.DOMICI_ = "-"
        End If
        Dim CUIT As String = c.CUIT_.Replace("-", "")
        ' After the dashes are removed, "12-34567890-1" becomes "12345678901". Trim then strips
        ' spaces, so a blank value reaches the next check as "" and is replaced by the literal
        ' text "Consumidor Final".
        CUIT = CUIT.Replace("-", "").Trim
        If CUIT = "" Then CUIT = "Consumidor Final"
        ' The voucher header's TITULA_ wins when it is non-empty; otherwise the account's NOMBRE_
        ' is used.
        Dim titular As String = IIf(CCon.Cab.TITULA_ = "", CCon.Tit.NOMBRE_, CCon.Cab.TITULA_)
        retorno = CargarDatosCliente(titular, "", c.DOMICI_, c.BARRIO_, c.TELEFO_, TipDoc(c.IDENTI_), CUIT, RespIVA(c.REGIVA_))
        ProcesarRetorno(retorno, "Cargar Datos del Cliente")
        Return retorno = 0

    End Function

    ''' <summary>
    ''' Picks the id from the voucher label and letter. paraAbrir True gives an opening id (1 to 4),
    ''' and False gives a numbering id. Credit notes and debit notes go by letter, for example a
    ''' credit note with letter A gives 3 or 112. Any other label is a ticket (1 or 83) when the
    ''' customer is a final consumer and TicketsEnFacturaB is False, and otherwise an invoice by
    ''' letter: letter B gives 2 or 82. A letter outside A, B and M returns -1.
    ''' </summary>
    Private Function GetIDComprobante(Optional ByVal paraAbrir As Boolean = False) As Int32
        Dim nn As Int32

        Select Case CCon.Com.ETIQUE_
            Case ("N.C.")
                Select Case CCon.Letra
                    Case "A"
                        nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_A))
                    Case "B"
                        nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_B))
                    Case "M"
                        nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_CREDITO_M))
                    Case Else
                        Return -1
                End Select

            Case ("N.D.")
                Select Case CCon.Letra
                    Case "A"
                        nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO_A))
                    Case "B"
                        nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO_B))
                    Case "M"
                        nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO, ID_TIPO_COMPROBANTE_TIQUE_NOTA_DE_DEBITO_M))
                    Case Else
                        Return -1
                End Select

            Case Else
                If CCon.EsConsumidorFinal And TicketsEnFacturaB = False Then
                    nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUET, ID_TIPO_COMPROBANTE_TIQUET_T))
                Else 'Factura
                    Select Case CCon.Letra
                        Case "A"
                            nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_FACTURA, ID_TIPO_COMPROBANTE_TIQUE_FACTURA_A))
                        Case "B"
                            nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_FACTURA, ID_TIPO_COMPROBANTE_TIQUE_FACTURA_B))
                        Case "M"
                            nn = NNInt32(IIf(paraAbrir, ID_TIPO_COMPROBANTE_TIQUE_FACTURA, ID_TIPO_COMPROBANTE_TIQUE_FACTURA_M))
                        Case Else
                            Return -1
                    End Select
                End If
        End Select
        Return nn
    End Function

    ''' <summary>
    ''' Customer data and the associated voucher are loaded for non-final consumers, for tickets
    ''' printed as invoices, and for credit and debit notes; a plain final-consumer ticket skips
    ''' straight to opening. The Boolean result reflects only AbrirComprobante, because its code
    ''' overwrites retorno; earlier failures appear only as HayError events.
    ''' </summary>
    Public Function InicioComprobante() As Boolean

        If (CCon.EsConsumidorFinal = False) Or _
            TicketsEnFacturaB = True Or _
            CCon.Com.ETIQUE_ = "N.C." Or _
            CCon.Com.ETIQUE_ = "N.D." Then

            ' The associated voucher is built from this voucher's own numbering id, point of sale
            ' and number, padded to 3, 4 and 9 digits, so id 112, point 3 and number 1520 give
            ' "112-0003-000001520".
            DatosCliente()

            'cargar comprobante asociado
            retorno = CargarComprobanteAsociado(Format(GetIDComprobante(), "000") & "-" & Format(CCon.PtoVta, "0000") & "-" & Format(CCon.Numero, "000000000"))
            ProcesarRetorno(retorno, "Cargar comprobante Asociado")
        End If
        ' Opening uses the opening id, not the numbering id used for the associated voucher line
        ' above.
        retorno = AbrirComprobante(GetIDComprobante(True))
        ProcesarRetorno(retorno, "Inicio Comprobante " + CCon.DescriCorta + CCon.Cab.NROCOM_)
        Return retorno = 0
    End Function

    Public Function ImprimeItem(ByVal r As DataRow) As Boolean
        ' If this setting cannot be loaded, the method returns False without touching the printer,
        ' and ImprimeComprobante then aborts the voucher.
        If CCon.EN.PH.Setear("Situación Fiscal AFIP de los Productos o Servicios comercializados") = False Then
            Return False
        End If

        ' The rate id comes from the row's IVA value: 0 gives exempt, a value equal to NUMER1_
        ' gives 10.5, and anything else gives 21.
        Dim tasa As Int32
        Dim t As Decimal = NNDecimal(r.Item("IVA"))
        If t = 0 Then
            tasa = ID_TASA_IVA_EXENTO
        ElseIf t = CCon.EN.PH.NUMER1_ Then
            tasa = ID_TASA_IVA_10_50
        Else
            tasa = ID_TASA_IVA_21_00
        End If

        Dim id_modificador As Int32
        ' A zero or negative quantity also loads the fixed text "ANTICIPO APLICADO SOBRE LA
        ' OPERACION" before the item.
        If NNDecimal(r.Item("NetoAint")) > 0 Then
            id_modificador = ID_MODIFICADOR_AGREGAR_ITEM
        Else
            ImprimeTextoExtra("ANTICIPO APLICADO SOBRE LA OPERACION")
            id_modificador = ID_MODIFICADOR_AGREGAR_ITEM_ANTICIPO
        End If

        Dim p As Decimal

        ' Uses the Preci column for VAT-itemizing vouchers, non-final consumers, tickets as
        ' invoices, and credit or debit notes. Otherwise the price is NetoGra plus IVA, so 100 and
        ' 21 give 121, sent as "121.0000". Both branches drop the sign.
        If CCon.DiscrIVA() Or CCon.EsConsumidorFinal = False Or TicketsEnFacturaB = True Or CCon.Com.ETIQUE_ = "N.C." Or CCon.Com.ETIQUE_ = "N.D." Then
            p = Math.Abs(NNDecimal(r.Item("Preci")))
        Else
            p = Math.Abs(NNDecimal(r.Item("NetoGra")) + NNDecimal(r.Item("IVA")))
        End If

        Dim a As String = NNString(r.Item("AProdu")).Trim
        Dim b As String = NNString(r.Item("Produc")).Trim

        ' The description joins AProdu and Produc, and symbols become spaces. The code has symbols
        ' and dashes removed.
        Dim d As String = AlphaDescri(a + b)
        Dim c As String = AlphaCodigo(NNString(r.Item("CODIGO")).Trim)
        Dim ss As String = Fmt4(p)                                          'precio
        ' Quantity is sent without its sign, so -2 becomes "2.0000"; the signed value goes
        ' separately in ii_valor.
        Dim ii As String = Fmt4(Math.Abs(NNDecimal(r.Item("NetoAint"))))    'cantidad

        ' When either setting loads and its flag is set (BOOLE1_ for the first, BOOLE2_ for the
        ' second), the code is put before the description, so "A12" and "TORNILLO" become "A12
        ' TORNILLO".
        If (CCon.EN.PH.Setear("Imprime ID en Descripción de Item") AndAlso CCon.EN.PH.BOOLE1_) OrElse _
            (CCon.EN.PH.Setear("Situación Fiscal de los Productos/Servicios") AndAlso CCon.EN.PH.BOOLE2_) Then

            d = c + " " + d
        End If


        ' These notices trace the exact values sent to the printer, and they fire before the DLL
        ' call, so they appear even when the item is rejected.
        RaiseEvent HayAviso("CODIGO", "CODIGO: " & c)
        RaiseEvent HayAviso("Prod", "Prod: " & d)
        RaiseEvent HayAviso("NetoAint", "Qty: " & ii)
        RaiseEvent HayAviso("Preci", "Prec:" & p)
        ' idImpuestoInterno is ID_IMPUESTO_INTERNO_FIJO for a positive quantity and
        ' ID_IMPUESTO_NINGUNO otherwise, and it goes in the ii_id slot.
        ' The signed quantity goes in ii_valor.
        Dim idImpuestoInterno As Int32 = ID_IMPUESTO_NINGUNO
        If NNDecimal(r.Item("NetoAint")) > 0 Then
            idImpuestoInterno = ID_IMPUESTO_INTERNO_FIJO
        End If

        ' The code type is always ID_CODIGO_INTERNO. No matrix code is sent, and every
        ' item carries the gram unit code.
        retorno = ImprimirItem(id_modificador, d, ii, ss, tasa, idImpuestoInterno, Fmt4(NNDecimal(r.Item("NetoAint"))), ID_CODIGO_INTERNO, c, "", AFIP_CODIGO_UNIDAD_MEDIDA_GRAMO)

        ' The Boolean result reflects only the ImprimirItem code; a failure of the extra text line
        ' above is reported but does not change it.
        ProcesarRetorno(retorno, "ImprimeItem " + d)
        Return retorno = 0
    End Function

    'ConvertTextToRTF
    Private Function ConvertTextToRTF(ByVal RTFtext As String) As String
        Return RTFtext
    End Function

    ''' <summary>
    ''' Each listed symbol becomes a space, so "A/B+C" gives "A B C". The dash is not in this set
    ''' and stays.
    ''' </summary>
    Private Function AlphaDescri(ByVal s As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(s, "[/*+$&*%{}\[\]^|@~=#<>]", " ")
    End Function

    ''' <summary>
    ''' Removes the same symbols plus the dash, without leaving spaces, so "AB-12/3" gives "AB123".
    ''' </summary>
    Private Function AlphaCodigo(ByVal s As String) As String
        Return System.Text.RegularExpressions.Regex.Replace(s, "[/*+$&*%{}\[\]^|@~=#<>-]", "")
    End Function

    ''' <summary>
    ''' Empty text returns True without any DLL call and leaves retorno untouched.
    ''' </summary>
    Public Function ImprimeTextoExtra(ByVal Texto As String) As Boolean
        If Texto <> "" Then
            retorno = CargarTextoExtra(Texto)
            ProcesarRetorno(retorno, "ImprimeTextoExtra " + Texto)
            Return retorno = 0
        End If
        Return True
    End Function

    ''' <summary>
    ''' retorno is cleared first, so a voucher with no charges returns True without any DLL call.
    ''' Each positive header amount sends one charge: RETDGR_ as gross income, RETIVA_ as VAT
    ''' perception, and RETGAN_ as other perceptions. The result is retorno = 0 as left by the last
    ''' call made, and each earlier code has already gone through ProcesarRetorno.
    ''' </summary>
    Public Function ImprimoPercepciones() As Boolean
        retorno = 0

        If CCon.Cab.RETDGR_ > 0 Then
            retorno = CargarOtrosTributos(AFIP_CODIGO_OTROS_TRIBUTOS_INGRESOS_BRUTOS, "RET. DGR", Fmt2(CCon.Cab.RETDGR_), 0)
            ProcesarRetorno(retorno, "CargarOtrosTributos")
        End If

        If CCon.Cab.RETIVA_ > 0 Then
            ' The VAT perception goes at 10.5 when the setting loads and NUMER1_ equals either
            ' header rate ALICU1_ or ALICU2_; otherwise it falls through to the 21 call below.
            If CCon.EN.PH.Setear("Situación Fiscal AFIP de los Productos o Servicios comercializados") Then
                If CCon.EN.PH.NUMER1_ = CCon.Cab.ALICU1_ OrElse CCon.EN.PH.NUMER1_ = CCon.Cab.ALICU2_ Then
                    retorno = CargarOtrosTributos(AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_DE_IVA, "RET.IVA", Fmt2(CCon.Cab.RETIVA_), ID_TASA_IVA_10_50)
                    ProcesarRetorno(retorno, "CargarOtrosTributos")
                    ' Jumps past the 21 call, so exactly one VAT perception line is sent.
                    GoTo OtrasPercepciones
                End If
            End If
            retorno = CargarOtrosTributos(AFIP_CODIGO_OTROS_TRIBUTOS_PERCEPCION_DE_IVA, "RET.IVA", Fmt2(CCon.Cab.RETIVA_), ID_TASA_IVA_21_00)
            ProcesarRetorno(retorno, "CargarOtrosTributos")
        End If

OtrasPercepciones:
        If CCon.Cab.RETGAN_ > 0 Then
            retorno = CargarOtrosTributos(AFIP_CODIGO_OTROS_TRIBUTOS_OTRAS_PERCEPCIONES, "RET. GANANCAS", Fmt2(CCon.Cab.RETGAN_), 0)
            ProcesarRetorno(retorno, "CargarOtrosTributos")
        End If

        Return retorno = 0

    End Function

    ''' <summary>
    ''' Format uses the current culture, and the pattern has no thousands grouping, so the only
    ''' possible comma is the decimal one. Replacing it gives the period format the DLL needs: 12.5
    ''' becomes "12,5000" under a comma culture and then "12.5000".
    ''' </summary>
    Private Function Fmt4(ByVal n As Object) As String
        Return Format(n, "0.0000").Replace(",", ".")
    End Function

    Private Function Fmt3(ByVal n As Object) As String
        Return Format(n, "0.000").Replace(",", ".")
    End Function

    ''' <summary>
    ''' Fmt3 and Fmt2 work like Fmt4 with three and two decimals: 0.025 becomes "0.025" and 1234.5
    ''' becomes "1234.50".
    ''' </summary>
    Private Function Fmt2(ByVal n As Object) As String
        Return Format(n, "0.00").Replace(",", ".")
    End Function


    '----------Solo en caso de descuento
    '--USO desde la versión 1.7, dando vuelta el precio de los items para no ver el descuento ni individualmente por ITEM.
    Public Function ImprimoDescuentos() As Boolean

        retorno = 0

        ' A positive PORDES_ with a description sends DESCUE_ as a discount (400), and a negative
        ' one sends it as a surcharge adjustment (401). The two conditions exclude each other, so
        ' at most one call is made. With zero or no description, nothing is sent, and
        ' ProcesarRetorno just raises HayAviso for the 0 left in retorno.
        If CCon.Cab.PORDES_ > 0 And CCon.Cab.STRDES_ <> "" Then
            retorno = CargarAjuste(ID_MODIFICADOR_DESCUENTO, CCon.Cab.STRDES_, Fmt3(CCon.Cab.DESCUE_), 0, "D'")
        End If

        If CCon.Cab.PORDES_ < 0 And CCon.Cab.STRDES_ <> "" Then
            retorno = CargarAjuste(ID_MODIFICADOR_AJUSTE, CCon.Cab.STRDES_, Fmt3(CCon.Cab.DESCUE_), 0, "D'")
        End If
        ProcesarRetorno(retorno, "CargarAjuste Descuento o Desc Financ.")

        Return retorno = 0

    End Function


    '--OJO no usar estig, introduce una diferencia
    Public Function ImprimoRedondeo(ByVal monto As Decimal) As Boolean

        retorno = 0

        ' The sign picks the modifier and the absolute value is sent, so -0.03 becomes a discount
        ' of "0.030" and 0.02 a surcharge of "0.020". Zero sends nothing and returns True.
        If monto < 0 Then
            retorno = CargarAjuste(ID_MODIFICADOR_DESCUENTO, "redond.men.", Fmt3(Math.Abs(monto)), 0, "redond.men.")
        End If
        If monto > 0 Then
            retorno = CargarAjuste(ID_MODIFICADOR_AJUSTE, "redond.may", Fmt3(Math.Abs(monto)), 0, "redond.may")
        End If
        ProcesarRetorno(retorno, "CargarAjuste Redondeo")

        Return retorno = 0

    End Function
    ''' <summary>
    ''' Set by ImprimeComprobante before payments are loaded. fisTot is the printer's gross
    ''' subtotal, and redTot is the two-decimal difference from the system total that ImprimoPagos
    ''' adds to the first payment it loads.
    ''' </summary>
    Private fisTot As Decimal
    Private redTot As Decimal


    '--Se sacan los ceros de los pagos como hicimos con Hasar, después que te manden justificaciones.
    Public Function ImprimoPagos() As Boolean
        retorno = 0
        ' A FORPAG_ of 1 loads up to three payments (cash, credit card, debit card), each only
        ' when its amount is positive; any other value loads one current-account payment for
        ' TOTAL_.
        If CCon.Cab.FORPAG_ = 1 Then
            If CCon.Cab.EFECTI_ > 0 Then
                ' The rounding difference goes into the first positive payment only, and then
                ' redTot is set to 0 (Nothing for a Decimal). This also changes the header field
                ' itself, so EFECTI_ of 99.98 with redTot 0.02 stays 100.00 after the call.
                If redTot <> 0 Then
                    CCon.Cab.EFECTI_ += redTot
                    redTot = Nothing
                End If
                retorno = CargarPago(ID_MODIFICADOR_AGREGAR_ITEM, AFIP_CODIGO_FORMA_DE_PAGO_EFECTIVO, 1, Fmt2(CCon.Cab.EFECTI_), "", "", "", "")
            End If
            If CCon.Cab.TARCRE_ > 0 Then
                If redTot <> 0 Then
                    CCon.Cab.TARCRE_ += redTot
                    redTot = Nothing
                End If
                retorno = CargarPago(ID_MODIFICADOR_AGREGAR_ITEM, AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_CREDITO, 1, Fmt2(CCon.Cab.TARCRE_), "", "", "", "")
            End If
            If CCon.Cab.TARDEB_ > 0 Then
                If redTot <> 0 Then
                    CCon.Cab.TARDEB_ += redTot
                    redTot = Nothing
                End If
                retorno = CargarPago(ID_MODIFICADOR_AGREGAR_ITEM, AFIP_CODIGO_FORMA_DE_PAGO_TARJETA_DE_DEBITO, 1, Fmt2(CCon.Cab.TARDEB_), "", "", "", "")
            End If
        Else
            ' With no immediate payment, the difference is added to TOTAL_ in the header and the
            ' whole amount goes as current account.
            If redTot <> 0 Then   '--OJO no usar, introduce una diferencia de dos dígitos
                CCon.Cab.TOTAL_ += redTot
                redTot = Nothing
            End If
            ' The due date is added as extra text in the current culture's short date format.
            retorno = CargarPago(ID_MODIFICADOR_AGREGAR_ITEM, AFIP_CODIGO_FORMA_DE_PAGO_CUENTA_CORRIENTE, 1, Fmt2(CCon.Cab.TOTAL_), "", "", "Vence: " + CCon.Cab.FECVEN_.ToShortDateString, "")
        End If

        ' When FORPAG_ is 1 and all three amounts are zero, no payment is sent and retorno stays
        ' 0, so the method returns True.
        ProcesarRetorno(retorno, "CargarPago")
        Return retorno = 0

    End Function

    Public Function FinComprobante() As Boolean

        If CCon.EN.PH.Setear("Col3") AndAlso _
           CCon.EN.PH.NUMER1_ = 27743 AndAlso _
           CCon.Letra = "A" Then
            '-------2 columnas:
            Dim n1 As Decimal = CType(CCon.Cab.IVA1_ + CCon.Cab.IVA2_, String)
            Dim totPerc As Decimal = CCon.Cab.RETDGR_ + CCon.Cab.RETGAN_ + CCon.Cab.RETIVA_

            Dim a As String = "Col3=IVA"
            Dim b As String = "Col1=" & n1.ToString("0.00")
            Dim c As String = "Col2=" & totPerc.ToString("0.00")

            SetCola(1, a)
            SetCola(2, b)
            SetCola(3, c)
        End If

        ' Closing prints the trailer lines loaded just above, which is why SetCola must run before
        ' this call.
        retorno = CerrarComprobante()
        ProcesarRetorno(retorno, "CerrarComprobante")
        If CCon.EN.PH.Setear("Col3") AndAlso _
           CCon.EN.PH.NUMER1_ = 27743 AndAlso _
           CCon.Letra = "A" Then
            ' The same condition clears the three trailer lines after closing, so later vouchers
            ' do not print them.
            SetCola(1, "")
            SetCola(2, "")
            SetCola(3, "")
        End If
        Return retorno = 0

    End Function

    Public Function FinConexion() As Boolean
        retorno = Desconectar()
        ProcesarRetorno(retorno, "FinConexion")
        Return retorno = 0
    End Function

    ''' <summary>
    ''' Asks the printer to cancel whatever voucher is open and returns True only for code 0.
    ''' </summary>
    Public Function CancelaComprobante() As Boolean
        retorno = Cancelar()
        ProcesarRetorno(retorno, "CancelarComprobante")
        Return retorno = 0
    End Function

    ''' <summary>
    ''' Connects if needed and opens the voucher. While the printer reports a voucher in progress,
    ''' it prints items, charges, discounts, rounding and payments, checks the number and closes.
    ''' Each failing step first stores the printer's number in CancelarCabeceraFiscal and then
    ''' throws. The catch writes the message to OBSERV_, raises HayError, cancels and disconnects,
    ''' and returns False.
    ''' </summary>
    Public Function ImprimeComprobante() As Boolean
        Try
            If Not EstaLista() Then
                If Not IniciarConexion() Then
                    Throw New Exception("No inicio conexion")
                End If
            End If
            If Not InicioComprobante() Then
                Throw New Exception("No inicio " + CCon.Cab.COMPRO_ + "-" + CCon.Cab.NROCOM_)
            End If
            If EstaEnProceso() Then

                'Imprime los items
                If CCon.EN.PH.Setear("Abre Cajón") AndAlso CCon.EN.PH.BOOLE1_ Then
                    ' Sends the drawer commands before any item when the setting loads with
                    ' BOOLE1_ set.
                    AbroCajon()
                End If

                ' Both are cleared so a difference left from an earlier voucher is never added to
                ' this voucher's payments.
                fisTot = Nothing
                redTot = Nothing
                ' Detail rows come from the voucher's ASIENT_. The first rejected row stops the
                ' loop, and the product name goes into the exception message.
                Dim dt As DataTable = CCon.ObtenerDetalleDeImpresion(CCon.Cab.ASIENT_)
                For Each r As DataRow In dt.Rows
                    If Not ImprimeItem(r) Then
                        CCon.CancelarCabeceraFiscal = NumeroActual()
                        Throw New Exception("Item: " & NNString(r.Item("Produc")))
                    End If
                Next


                'Imprime las Percepciones
                If Not ImprimoPercepciones() Then
                    ' NumeroActual runs while the voucher is still open and connected, so it
                    ' returns the printer's current number and does not disconnect.
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception("ImprimoPercepciones")
                End If


                'Imprime los Descuentos
                If Not ImprimoDescuentos() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception("ImprimoDescuentos")
                End If


                'Imprimo redondeo si hiciera falta
                fisTot = Total()
                ' The difference is the system total minus the printer's gross subtotal, rounded
                ' to 2 decimals. With TOTAL_ 200.00 and fisTot 199.97, redTot is 0.03, below the
                ' limit of 20.00, so a 0.03 surcharge is sent. With fisTot 150.00 the difference
                ' of 50.00 exceeds the limit and the voucher is aborted. When TOTAL_ is 0 or less,
                ' any nonzero difference aborts.
                redTot = Math.Round((CCon.Cab.TOTAL_ - fisTot), 2)

                If Math.Abs(redTot) > (CCon.Cab.TOTAL_ / 10) Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception("Dif redondeo " & CCon.Cab.TOTAL_.ToString("0.00") & " " & fisTot.ToString("0.00"))
                End If

                ' ImprimoRedondeo's Boolean result does not stop the flow; a failure shows only
                ' through HayError.
                If Math.Abs(redTot) <> 0 Then
                    ImprimoRedondeo(redTot)
                End If


                If Not ImprimoPagos() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception("ImprimoPagos")
                End If

                'VERIFICAR que sea del comprobante actual y no del anterior.
                Dim Current As Int32 = NumeroActual()

                ' A printer number that differs from the system's number is stored as the value to
                ' cancel, and the voucher is then cancelled in the catch block.
                If CCon.Numero <> Current Then
                    CCon.CancelarCabeceraFiscal = Current
                    Throw New Exception("Nro Cbte impresora " & Current.ToString & " No coincide con nro Cbte sist " + CCon.Numero.ToString)
                End If

                If Not FinComprobante() Then
                    CCon.CancelarCabeceraFiscal = NumeroActual()
                    Throw New Exception("No terminó Comprob.")
                End If
            End If

            ' Success requires the disconnect too; a failure here still goes through the catch,
            ' which cancels and disconnects again.
            If Not FinConexion() Then
                CCon.CancelarCabeceraFiscal = NumeroActual()
                Throw New Exception("No cerró Conexion")
            End If

            Return True

        Catch ex As Exception
            ' The message stays on the voucher header so the failure is visible later. Cancelling
            ' and disconnecting are attempted whatever step failed, and their codes go only to the
            ' events.
            CCon.Cab.OBSERV_ = "Controlar impresora: " & ex.Message
            RaiseEvent HayError(ex.Source, ex.Message)
            CancelaComprobante()
            FinConexion()
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Follows the same connect, open, print, close and disconnect order as ImprimeComprobante, but
    ''' with free text lines and no number checks. On failure it raises HayError, cancels and
    ''' disconnects, without setting OBSERV_ or CancelarCabeceraFiscal.
    ''' </summary>
    Public Function ImprimeComprobanteNoFiscal() As Boolean
        Try
            If Not EstaLista() Then
                If Not IniciarConexion() Then
                    Throw New Exception("No inicio conexion")
                End If
            End If

            'abre siempre internal use, lock manual
            '    0=GENERIC, 1=INTERNAL USE, 2=LOCK
            retorno = AbrirComprobante(ID_TIPO_COMPROBANTE_DOCUMENTO_NO_FISCAL_HOMOLOGADO_INTERNO)
            ' A nonzero opening code aborts at once; the status check below also aborts when no
            ' document is reported in progress.
            ProcesarRetorno(retorno, "Inicio Comprobante no fiscal " + CCon.DescriCorta + CCon.Cab.NROCOM_)
            If retorno <> 0 Then
                Throw New Exception("No abrio comprobante no fiscal")
            End If

            If EstaEnProceso() Then

                'Imprime las lineas de texto libre (descripcion del caja)
                Dim l As List(Of String) = CCon.ObtenerLineasDeTextoNoFiscal(CCon.Cab.ASIENT_)
                ' Each line loses its carriage returns and tabs and ends with one CR LF, so
                ' "TOTAL" + tab + "10" + CR becomes "TOTAL10" followed by CR LF. The free-text
                ' codes go into retorno without passing through ProcesarRetorno.
                For Each linea As String In l
                    linea = linea.Replace(vbCr, "") & vbCrLf
                    linea = linea.Replace(vbTab, "")
                    retorno = ImprimirTextoLibre(linea)
                Next

                ' FinComprobante also applies the "Col3" trailer logic, which depends only on the
                ' setting and on CCon.Letra.
                If Not FinComprobante() Then
                    Throw New Exception("No terminó Comprob.")
                End If

            Else
                Throw New Exception("No abrió el comprobante")
            End If

            If Not FinConexion() Then
                Throw New Exception("No cerró Conexion")
            End If

            Return True

        Catch ex As Exception
            RaiseEvent HayError(ex.Source, ex.Message)
            CancelaComprobante()
            FinConexion()
            Return False
        End Try
    End Function
End Class


End Namespace
