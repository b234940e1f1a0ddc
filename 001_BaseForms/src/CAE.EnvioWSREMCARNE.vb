' Builds and sends requests to AFIP web services for two jobs: a credit adjustment of a poultry
' livestock settlement (WSLSP) and the issue and reception of meat shipping notes (WSREMCARNE).
' The methods share state held by the CAE class: the certificate, token and sign in
' StrTokenAut/StrSignAut, UrlService, CUIT, the current documents CCon and CNoC, and the log file
' ArchLog. Each send fills a generated request object from those documents, calls the service with
' a five-minute timeout, writes the authorization data back into the document header and saves it
' with Cab.Modificar. A rejection is logged, reported through HayError and raised as an exception.
Option Strict Off
Option Explicit On
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports System.IO
Namespace BaseForms
Partial Public Class CAE
    Implements ICAE


    ''' <summary>
    ''' Issues a type C adjustment for the settlement held in RespLSPAvicola and returns the result
    ''' of saving the header. RespLSPAvicola must already hold a prior response with at least one
    ''' entry in gasto and in itemDetalleLiquidacion. Unlike WSREMCARNE_GenerarRemito, this method
    ''' loads the certificate and requests the token itself.
    ''' </summary>
    Public Function WSLSP_SendAjusteDeCreditoAvicola() As Boolean
        Dim PtoVta As Integer, codCompro As String
        Dim SService As WSLSP.LspService
        Dim Ticket As WSLSP.Auth
        Dim SimeiGas() As WSLSP.GastoSolicitud
        Dim ModelSolicitud As WSLSP.GenerarAjusteAvicolaSolicitud
        Dim CantAjustar As Integer
        Dim DetalleAjuste() As WSLSP.ItemDetalleAjusteAvicolaSolicitud
        Dim Resp As WSLSP.LiquidacionAvicolaDetalleRespuesta
        Try
            PtoVta = CCon.PtoVta
            codCompro = GetCodCompro(CCon.Codigo, CCon.Letra)
            If Not SePuedeAjustarLSPAvicola() Then
                Throw New Exception("No se puede ajustar el comprobante")
            End If
            'Obtengo el certificado
            If Not CargoPFX() Then
                Throw New Exception("Error al leer el certificado")
            End If
            ' Servicio is assigned before PidoTokenYSing is called. Keep that order so the token
            ' step runs with this service selected.
            Servicio = BE_Comprobantes.ServiciosCAE.LIQUIDACIONAVICOLA
            If Not PidoTokenYSing() Then
                RaiseEvent HayError("CBT", "TOKEN: " & StrTokenAut)
                Throw New Exception("Error al cargar Token y Sign")
            End If
            SService = New WSLSP.LspService
            SService.Url = UrlService
            Ticket = New WSLSP.Auth

            Ticket.cuit = CUIT
            Ticket.token = StrTokenAut
            Ticket.sign = StrSignAut
            ' The callback is process-wide on ServicePointManager, so it also applies to every
            ' later HTTPS call made by the application.
            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado

            ' The timeout is in milliseconds, so 300000 is five minutes.
            SService.Timeout = 300000

            ModelSolicitud = New WSLSP.GenerarAjusteAvicolaSolicitud
            ModelSolicitud.tipoAjuste = WSLSP.TipoAjuste.C
            ModelSolicitud.datosAdicionales = "Devolucion de gastos"

            ' agrego el gasto al ajuste 
            ModelSolicitud.ajusteFinanciero = New WSLSP.AjusteFinancieroSolicitud
            ' ReDim Preserve on an unassigned array creates a one-element array. Only the first
            ' expense of the earlier response, gasto(0), is carried into the adjustment.
            ReDim Preserve SimeiGas(0)
            SimeiGas(0) = New WSLSP.GastoSolicitud
            ModelSolicitud.ajusteFinanciero.gasto = SimeiGas
            With SimeiGas(0)

                .alicuotaIVA = FuncionesComunes.NNDecimal(RespLSPAvicola.gasto(0).alicuotaIVA)
                .alicuotaIVASpecified = True
                .codGasto = 16 ' Servicios de Pesada
                .importe = FuncionesComunes.NNDecimal(RespLSPAvicola.gasto(0).importe)
                .alicuotaSpecified = False
                .baseImponibleSpecified = False
                .importeSpecified = True

            End With
            ModelSolicitud.emisor = New WSLSP.EmisorAjusteSolicitud
            ' The document being adjusted is identified by its own number, sale point and AFIP
            ' type code. The adjustment gets a new number below.
            ModelSolicitud.emisor.comprobanteAAjustar = New WSLSP.ComprobanteAAjustar
            With CCon
                ModelSolicitud.emisor.comprobanteAAjustar.nroComprobante = .Numero
                ModelSolicitud.emisor.comprobanteAAjustar.puntoVenta = PtoVta
                ModelSolicitud.emisor.comprobanteAAjustar.tipoComprobante = codCompro
            End With

            'Consulto ultimo numero         
            CantAjustar = 0
            ' RetUlt must contain the "<ULT>" marker, otherwise the method aborts before anything
            ' is sent.
            Dim RetUlt As String = WSLSP_ConsultaUltimo(PtoVta, codCompro, CantAjustar)
            If RetUlt Is Nothing OrElse Not RetUlt.Contains("<ULT>") Then
                Throw New Exception("Problemas Con AFIP al consultar el ultimo comprobante " & RetUlt)
            End If

            With ModelSolicitud.emisor
                ' The new adjustment number is one past whatever CantAjustar holds after the
                ' query. If it stays at 0, the adjustment is numbered 1.
                .nroComprobante = CantAjustar + 1
                .puntoVenta = PtoVta
            End With

            ModelSolicitud.fechaComprobante = FuncionesComunes.Now()

            'todos los elementos a ajustar
            ReDim Preserve DetalleAjuste(RespLSPAvicola.itemDetalleLiquidacion.Length - 1)

            CantAjustar = 0
            For Each Item In RespLSPAvicola.itemDetalleLiquidacion

                DetalleAjuste(CantAjustar) = New WSLSP.ItemDetalleAjusteAvicolaSolicitud
                DetalleAjuste(CantAjustar).nroItemAjustar = FuncionesComunes.NNInt16(Item.nroItem)
                DetalleAjuste(CantAjustar).ajusteFisico = New WSLSP.AjusteAvicolaFisicoSolicitud
                ' Every settlement item is adjusted physically by its full original quantity.
                DetalleAjuste(CantAjustar).ajusteFisico.cantidad = Item.cantidad
                CantAjustar = CantAjustar + 1

            Next
            ModelSolicitud.itemDetalleAjusteLiquidacion = DetalleAjuste

            Resp = SService.generarAjusteAvicola(Ticket, ModelSolicitud)

            ' Success is decided only by a header that carries a CAE. Any other response goes to
            ' the error branch, even one with no errors listed.
            If Not Resp.cabecera Is Nothing AndAlso Resp.cabecera.caeSpecified Then
                CCon.Cab.NROCAI_ = Resp.cabecera.cae.ToString
                CCon.Cab.FECCAI_ = Resp.cabecera.fechaVencimientoCae
                ' The barcode number is kept in CANTI1_, and FECANU_ is stamped with the current
                ' time.
                CCon.Cab.CANTI1_ = FuncionesComunes.NNInt32(Resp.cabecera.nroCodigoBarras)
                CCon.Cab.FECANU_ = FuncionesComunes.Now
                ' The adjustment's sale point and number are put in front of the existing
                ' observation text, for example "Ajusta N°: 5-12. " followed by the trimmed old
                ' text.
                CCon.Cab.OBSERV_ = "Ajusta N°: " & Resp.emisor.puntoVenta.ToString & "-" & Resp.emisor.nroComprobante.ToString & ". " & CCon.Cab.OBSERV_.Trim()

                If ConDebug Then FuncionesComunes.AppendStrFile(ArchLog, FuncionesComunes.Now().ToString & " " & "Comprobante: " & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & " Ajusta N°: " & Resp.emisor.puntoVenta.ToString & "-" & Resp.emisor.nroComprobante.ToString & ".", 512)
                ' The returned PDF is kept in RespLSPAvicola so callers can read it after this
                ' returns.
                RespLSPAvicola.pdf = Resp.pdf
                Return CCon.Cab.Modificar()
            Else
                If Not Resp.errores Is Nothing Then
                    For Each E In Resp.errores
                        ' Each error code and description is added to NROCAE_, so the same text is
                        ' used for the log, the HayError events and the exception message.
                        CCon.Cab.NROCAE_ = CCon.Cab.NROCAE_ & E.codigo & ". " & E.descripcion & ". "
                        RaiseEvent HayError(E.codigo, E.codigo & ". " & E.descripcion)
                    Next
                End If
                FuncionesComunes.AppendStrFile(ArchLog, FuncionesComunes.Now().ToString & " " & "Comprobante: " & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & " Error: " & CCon.Cab.NROCAE_ & ". ", 512)
                Throw New Exception("No se pudo generar el ajuste. Comprobante:" & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & " Error:" & CCon.Cab.NROCAE_ & ". ")
            End If

        Catch ex As Exception
            FuncionesComunes.AppendStrFile(ArchLog, FuncionesComunes.Now().ToString & " " & "Comprobante: " & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & " Error al conectarse al Web Service de LSP: " & ex.Message, 512)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Issues a meat shipping note for CNoC. The carrier, driver and vehicle are taken from
    ''' CNoC.MovTran, and the products come from the internal number. Token and sign are not
    ''' requested here: StrTokenAut and StrSignAut must already be loaded when this is called.
    ''' Returns the result of saving the header on acceptance and throws otherwise.
    ''' </summary>
    Public Function WSREMCARNE_GenerarRemito() As Boolean
        Dim Transpor As TRANSPORTES
        Dim Chofer As CHOFERES
        Dim Vehiculo As VEHICULOS

        Dim serviceRC As WSREMCARNE.RemCarneService
        Dim authRequest As WSREMCARNE.AuthRequestType

        Dim requestRemito As WSREMCARNE.RemitoType
        Dim origen As WSREMCARNE.DomicilioOrigenSimpleType
        Dim receptor As WSREMCARNE.DomicilioDestinoSimpleType
        Dim vehiculoComp As WSREMCARNE.VehiculoType
        Dim viaje As WSREMCARNE.ViajeType
        Dim DT As DataTable
        Dim items() As WSREMCARNE.MercaderiaType
        Dim item As WSREMCARNE.MercaderiaType
        Dim cont As Integer
        Dim resultRemito As WSREMCARNE.RemitoReturnType
        Transpor = New TRANSPORTES(EN)
        Chofer = New CHOFERES(EN)
        Vehiculo = New VEHICULOS(EN)
        serviceRC = New WSREMCARNE.RemCarneService
        serviceRC.Url = UrlService
        serviceRC.Timeout = 300000
        authRequest = New WSREMCARNE.AuthRequestType
        ' The auth object is filled outside the Try block, so a failure at this point is neither
        ' logged nor reported through HayError.
        authRequest.cuitRepresentada = Me.CUIT
        authRequest.token = StrTokenAut
        authRequest.sign = StrSignAut
        Try
            'Asigno claves
            Transpor.CUENTA_ = CNoC.MovTran.NUMTRA_
            Chofer.NUMERO_ = CNoC.MovTran.NUMCHO_
            Vehiculo.NUMERO_ = CNoC.MovTran.NUMVEH_
            ' Each Validar call must succeed with the key assigned above, or the method stops with
            ' a message naming the missing party.
            If Not Transpor.Validar Then
                Throw New Exception("No hay un transportista seleccionado.")
            End If
            If Not Chofer.Validar() Then
                Throw New Exception("No hay un chofer seleccionado.")
            End If
            If Not Vehiculo.Validar() Then
                Throw New Exception("No hay un vehículo seleccionado.")
            End If
            requestRemito = New WSREMCARNE.RemitoType
            requestRemito.tipoComprobante = CNoC.GetCodComAFIP
            'Esto es porque dijieron que no será genréricamente necesario informar cuál es el remitente y cuál el destinatario
            'ya que AFIP Viene que el comprobante tenga ambas fases o roles (remitente/destiinatario)
            'Con lo cual, al encontrarte esta inhibición, forzá el momento de los datos con el perfil de la Empresa.
            If Transpor.NOMBRE_.ToUpper.Contains("PLACA DEL M") Then
                requestRemito.tipoMovimiento = WSREMCARNE.TipoMovimientoSimpleType.PLA
                Transpor.CUIT_ = CNoC.Cuenta.CUIT_ 'En placa del Mercado, el titular, es el Transportador
            Else
                requestRemito.tipoMovimiento = WSREMCARNE.TipoMovimientoSimpleType.ENV
            End If
            'En manifiestos que no son los comunes, esto puede complicarse, así que hay una manera rústica para manejarno con el concepto manual que puede usarse para cada caso en particular.
            If EN.PH.Setear("CODCAT" & CNoC.Codigo) Then
                requestRemito.categoriaEmisor = FuncionesComunes.NNInt16(EN.PH.NUMER1_)
            Else
                requestRemito.categoriaEmisor = 5   'Categoría de Establecimiento de Producción Primaria
            End If
            requestRemito.categoriaEmisorSpecified = True
            requestRemito.puntoEmision = CNoC.PtoVta
            requestRemito.puntoEmisionSpecified = True
            If EN.PH.Setear("CODCAT" & CNoC.Codigo) Then
                requestRemito.categoriaReceptor = FuncionesComunes.NNInt16(EN.PH.NUMER2_)
            Else
                requestRemito.categoriaReceptor = 9
            End If
            requestRemito.categoriaReceptorSpecified = True
            ' When the account's CUIT differs from the company's, the receiver is another party
            ' and its CUIT is sent as a number without hyphens, so "30-11111111-2" becomes
            ' 30111111112. Otherwise the company itself is the receiver and no receiver CUIT is
            ' sent.
            If CNoC.Cuenta.CUIT_ <> EN.Empresa.CUIT_ Then 'Es de otro
                requestRemito.tipoReceptor = WSREMCARNE.TipoReceptorSimpleType.MI
                requestRemito.cuitReceptor = FuncionesComunes.NNInt64(CNoC.Cuenta.CUIT_.Replace("-", ""))
                requestRemito.cuitReceptorSpecified = True
            Else
                requestRemito.tipoReceptor = WSREMCARNE.TipoReceptorSimpleType.EM
            End If
            requestRemito.tipoReceptorSpecified = True
            ' The destination address code 0 is sent only when the movement type has the enum's
            ' zero value. Otherwise the field is left unspecified.
            If requestRemito.tipoMovimiento = 0 Then 'El emisor es el destinatario
                requestRemito.codDomDestino = 0
                requestRemito.codDomDestinoSpecified = True
            Else
                requestRemito.codDomDestinoSpecified = False
            End If
            vehiculoComp = New WSREMCARNE.VehiculoType()
            vehiculoComp.dominioVehiculo = Vehiculo.PATCHA_
            vehiculoComp.dominioAcoplado = Vehiculo.PATALO_
            viaje = New WSREMCARNE.ViajeType
            viaje.cuitTransportista = FuncionesComunes.NNInt64(Transpor.CUIT_.Replace("-", ""))
            ' The driver's DNI field is sent as the driver's CUIT, with hyphens removed.
            viaje.cuitConductor = FuncionesComunes.NNInt64(Chofer.DNI_.Replace("-", ""))
            viaje.fechaInicioViaje = CNoC.Cab.FECHA_
            viaje.vehiculo = vehiculoComp
            ' The distance is always reported as 1 km.
            viaje.distanciaKm = 1 'Estimación de la distancia en Km
            requestRemito.viaje = viaje
            'Preparo los productos contados
            DT = (New Sistema(EN)).GetProductosRemitados(CNoC.Cab.NUMINT_)
            ' With no rows, ReDim items(-1) yields an empty array and the request is sent with no
            ' goods.
            ReDim items(DT.Rows.Count - 1)
            Dim Row As DataRow
            cont = 1
            For Each Row In DT.Rows
                item = New WSREMCARNE.MercaderiaType()
                Dim Codpro As String = FuncionesComunes.NNString(Row("CODPRO"))
                ' Every product code must contain a dot. The exception reports the 1-based
                ' position of the first bad row.
                If Not Codpro.Contains(".") Then
                    Throw New Exception("El código de producto " & Codpro & " es inválido para AFIP. Verifique el orden: " & cont.ToString)
                End If
                item.orden = cont
                item.codTipoProd = Codpro
                ' The part before the first dot decides how the quantity is sent. "3.10" gives 3,
                ' which is less than 7, so CANTID goes as kilos with tropa 1. "8.01" gives 8, so
                ' CANTID goes as units. A non-numeric prefix goes through NNInt32 before the
                ' comparison.
                If FuncionesComunes.NNInt32(Codpro.Split(".")(0)) < 7 Then
                    item.tropa = 1  'Espero que sea nada más un número secuencial como identificador
                    item.tropaSpecified = True
                    item.kilos = FuncionesComunes.NNDecimal(Row("CANTID"))
                    item.kilosSpecified = True
                Else
                    item.unidades = FuncionesComunes.NNDecimal(Row("CANTID"))    'En principio sólo animales
                    item.unidadesSpecified = True
                End If
                items(cont - 1) = item
                cont = cont + 1
            Next
            requestRemito.arrayMercaderias = items
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            ' In debug mode the request is written to disk before the call and again after it, so
            ' the two files can be compared.
            If ConDebug Then File.WriteAllText(FuncionesComunes.LOCAL_PATH & "REQUESTRemcarne.xml", ReturnSerializedXML(requestRemito))
            resultRemito = serviceRC.generarRemito(authRequest, CNoC.Cab.NUMINT_, requestRemito)
            If ConDebug Then File.WriteAllText(FuncionesComunes.LOCAL_PATH & "REQUESTRemcarneFINAL.xml", ReturnSerializedXML(requestRemito))
            ' A result of 0 means accepted. In that case the authorization code and due date are
            ' stored, the AFIP note number and internal code are added to OBSERV_, the QR is
            ' attached as image slot 3, and the header is saved.
            If resultRemito.resultado = 0 Then 'Aceptado
                CNoC.Cab.NRODES_ = resultRemito.datosEmision.codAutorizacion.ToString
                CNoC.Cab.FECVEN_ = resultRemito.datosEmision.fechaVencimiento
                'El número de remito en afip va solamente el número sin tipo de comprobante, va en la observación.
                CNoC.Cab.OBSERV_ = CNoC.Cab.OBSERV_ & " Nro de Rto: " & resultRemito.datosEmision.nroRemito.ToString & ". Inter: " & resultRemito.codRemito.ToString & "."
                If ConDebug Then FuncionesComunes.AppendStrFile(ArchLog, FuncionesComunes.Now().ToString & " " & "Comprobante: " & CNoC.Cab.COMPRO_ & CNoC.Cab.NROCOM_ & " Remito generado: " & CNoC.Cab.NRODES_ & ".", 512)
                CNoC.AgregarImagen(resultRemito.qr, 3) 'Marco 3 es QR de AFIP, es el único que exige la implementación actualmente.
                Return CNoC.Cab.Modificar()
            End If
            ' Format errors, errors and observations are all added to NRODES_ in the form
            ' "[code]description, " and each is raised through HayError before the final exception
            ' is thrown.
            If Not resultRemito.arrayErroresFormato Is Nothing Then
                For Each E In resultRemito.arrayErroresFormato
                    CNoC.Cab.NRODES_ = CNoC.Cab.NRODES_ & "[" & E.codigo & "]" & E.descripcion & ", "
                    RaiseEvent HayError(E.codigo, E.codigo & ". " & E.descripcion)
                Next
            End If
            If Not resultRemito.arrayErrores Is Nothing Then
                For Each E In resultRemito.arrayErrores
                    CNoC.Cab.NRODES_ = CNoC.Cab.NRODES_ & "[" & E.codigo & "]" & E.descripcion & ", "
                    RaiseEvent HayError(E.codigo, E.codigo & ". " & E.descripcion)
                Next
            End If
            If Not resultRemito.arrayObservaciones Is Nothing Then
                For Each E In resultRemito.arrayObservaciones
                    CNoC.Cab.NRODES_ = CNoC.Cab.NRODES_ & "[" & E.codigo & "]" & E.descripcion & ", "
                    RaiseEvent HayError(E.codigo, E.codigo & ". " & E.descripcion)
                Next
            End If
            FuncionesComunes.AppendStrFile(ArchLog, FuncionesComunes.Now().ToString & " " & "Comprobante: " & CNoC.Cab.COMPRO_ & CNoC.Cab.NROCOM_ & " Error: " & CNoC.Cab.NRODES_ & ".", 512)
            Throw New Exception("Comprobante: " & CNoC.Cab.COMPRO_ & CNoC.Cab.NROCOM_ & " Error: " & CNoC.Cab.NRODES_ & ".")
        Catch ex As Exception
            ' This handler also receives the exception thrown just above, so a rejection raises
            ' HayError once per item and once more with code "TRA" for the whole message.
            RaiseEvent HayError("TRA", ex.Message)
            FuncionesComunes.AppendStrFile(ArchLog, FuncionesComunes.Now().ToString & " " & "Comprobante: " & CNoC.Cab.COMPRO_ & CNoC.Cab.NROCOM_ & " Error al conectarse al Web Service de Remito Carne: " & ex.Message, 512)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reports the reception of a meat shipping note as ACE or NAC and returns a text summary. The
    ''' summary starts with the note code, followed by every error, observation and event, then the
    ''' result. Aceptado is set to True only when the result is A. This method never throws: on an
    ''' exception it returns the exception message, and Aceptado keeps the caller's value if the
    ''' failure happens before the result is read.
    ''' </summary>
    Public Function WSREMCARNE_RegistrarRecepcion(ByVal CodRem As Long, ByVal NewEstado As String, ByRef Aceptado As Boolean) As String
        'NewEstado = ACE (Aceptado) NAC (Rechazado)
        Dim CadError As String
        Dim serviceRC As WSREMCARNE.RemCarneService
        Dim authRequest As WSREMCARNE.AuthRequestType
        Dim resultRecepcion As WSREMCARNE.RegistrarRecepcionReturnType

        CadError = "Codigo de Remito de Carne: " & CodRem.ToString & ". "
        ' ConectoConsultas receives the message prefix before the service object is built.
        ConectoConsultas(CadError)
        serviceRC = New WSREMCARNE.RemCarneService
        serviceRC.Url = UrlService
        serviceRC.Timeout = 300000
        authRequest = New WSREMCARNE.AuthRequestType

        authRequest.cuitRepresentada = Me.CUIT
        authRequest.token = StrTokenAut
        authRequest.sign = StrSignAut
        Try
            ' The rejection type 5 is sent on every call, whatever the state.
            Dim TipificaRechazo As Short = 5   'Rechaza por Demora (se demorala recepción)
            Dim estadoRecepcion As WSREMCARNE.EstadoRecepcionSimpleType
            ' Any value other than "ACE" or "NAC", including an empty string, leaves the enum at
            ' its default value.
            estadoRecepcion = Nothing
            If NewEstado = "ACE" Then
                estadoRecepcion = WSREMCARNE.EstadoRecepcionSimpleType.ACE
            End If
            If NewEstado = "NAC" Then
                estadoRecepcion = WSREMCARNE.EstadoRecepcionSimpleType.NAC
            End If
            resultRecepcion = serviceRC.registrarRecepcion(authRequest, CodRem, estadoRecepcion, Nothing, TipificaRechazo)
            If Not resultRecepcion.arrayErroresFormato Is Nothing Then
                For Each E In resultRecepcion.arrayErroresFormato
                    CadError = CadError & E.codigo & ". " & E.descripcion & ". "
                Next
            End If
            If Not resultRecepcion.arrayErrores Is Nothing Then
                For Each E In resultRecepcion.arrayErrores
                    CadError = CadError & E.codigo & ". " & E.descripcion & ". "
                Next
            End If
            If Not resultRecepcion.arrayObservaciones Is Nothing Then
                For Each E In resultRecepcion.arrayObservaciones
                    CadError = CadError & E.codigo & ". " & E.descripcion & ". "
                Next
            End If
            If Not resultRecepcion.evento Is Nothing Then
                CadError = CadError & resultRecepcion.evento.codigo & ". " & resultRecepcion.evento.descripcion & ". "
            End If
            ' The result code is always the last part of the returned text, so callers can read it
            ' from the end of the string.
            CadError = CadError & resultRecepcion.resultado.ToString & ". "
            Aceptado = False
            If resultRecepcion.resultado = WSREMCARNE.ResultadoSimpleType.A Then
                Aceptado = True
            End If
            Return CadError
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Sends the empty state. The literal False means the acceptance flag is thrown away, so only
    ''' the returned text shows the outcome.
    ''' </summary>
    Function WSREMCARNE_RegistrarRecepcion(ByVal CodRem As Long) As String
        Return WSREMCARNE_RegistrarRecepcion(CodRem, "", False)
    End Function
    ''' <summary>
    ''' The acceptance flag is thrown away here as well; the outcome is only in the returned text.
    ''' </summary>
    Function WSREMCARNE_RegistrarRecepcion(ByVal CodRem As Long, ByVal NewEstado As String) As String
        Return WSREMCARNE_RegistrarRecepcion(CodRem, NewEstado, False)
    End Function


    ''' <summary>
    ''' Returns the QR bytes of the last response stored in RespNro, or Nothing when there is no
    ''' response or no QR.
    ''' </summary>
    ReadOnly Property LastPNG() As Byte()
        Get
            If RespNro Is Nothing OrElse RespNro.qr Is Nothing Then
                Return Nothing
            Else
                Return RespNro.qr
            End If
        End Get
    End Property

    ''' <summary>
    ''' Passes Nothing as the last argument of the full overload.
    ''' </summary>
    Public Function WSREMCARNE_ConsultaCompro(ptoVta As Short, Nro As Integer, codCom As Short, nCuitEmisor As Long) As String
        Return WSREMCARNE_ConsultaCompro(ptoVta, Nro, codCom, nCuitEmisor, Nothing)
    End Function
    ''' <summary>
    ''' Uses 0 as the issuer CUIT and Nothing as the last argument.
    ''' </summary>
    Public Function WSREMCARNE_ConsultaCompro(ptoVta As Short, Nro As Integer, codCom As Short) As String
        Return WSREMCARNE_ConsultaCompro(ptoVta, Nro, codCom, 0, Nothing)
    End Function

End Class
End Namespace
