' Builds and submits a poultry settlement request to the WSLSP web service for the voucher held in
' CCon, and returns text reports of the service's reference tables. WSLSP_SendCAERequestAvicola
' reads the voucher header, account, linked remitos and products, fills the request objects and
' calls generarLiquidacionAvicola. When a CAE comes back, it writes the CAE onto the header and
' persists it. The five query methods share one pattern: authenticate, call one consultar
' operation, then join codes and descriptions into a string. Every call reads the shared fields
' UrlService, CUIT, StrTokenAut and StrSignAut, so those must be filled before any method here
' runs.
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.IO
Imports Comunes.FuncionesComunes
Imports BE_Comprobantes.BEComprobantes

Namespace BaseForms
Partial Public Class CAE
    Implements BE_Comprobantes.ICAE


#Region "WSLSP"
    ''' <summary>
    ''' Returns True when SoloXML is set, after only writing the request XML. Otherwise it returns
    ''' the result of Modificar once a CAE is stored. Any failure is logged to ArchLog and rethrown
    ''' rather than returned as False.
    ''' </summary>
    Public Function WSLSP_SendCAERequestAvicola(Optional ByVal SoloXML As Boolean = False) As Boolean
        Dim clienteWS As New WSLSP.LspService
        clienteWS.Url = UrlService

        Dim solicitudAuth As New WSLSP.Auth()
        solicitudAuth.cuit = CUIT
        solicitudAuth.token = StrTokenAut
        solicitudAuth.sign = StrSignAut


        Dim CLiqu_codCaracter As Short = 203   'Carácter del participante según tabla “Carácter de participante” WSLSP_CaracterParticipante
        Dim CLiqu_CodTipoComprobante As Short = 157    'Tipo de comprobante emisor según tabla “Tipo de comprobante” WSLSP_TipoComprobante
        Dim CLiqu_TipoLiquidacion As Short = 7        'Código del "Tipo de Liquidación" según tabla "Código Item Especie Animal" WSLSP_TipoLiquidacionLiquidaciones
        ' When the lookup for K.CodOperacion succeeds, its NUMER2_ value replaces the default
        ' settlement type 7 sent on every item.
        If EN.PH.Setear(K.CodOperacion) Then
            CLiqu_TipoLiquidacion = FuncionesComunes.NNInt16(EN.PH.NUMER2_)
        End If
        Dim CodEspecieAnimalAviar As Short = 6 'Especie Animal "Carne Aviar" según tabla "Código Item Especie Animal" WSLSP_TipoItemEspecieAnimal
        ' Same pattern for the fallback meat type: NUMER1_ of the K.cc05 row replaces 6, and the
        ' value is used only for products whose own type is 0.
        If EN.PH.Setear(K.cc05) Then
            CodEspecieAnimalAviar = FuncionesComunes.NNInt16(EN.PH.NUMER1_)
        End If
        Dim EmisorR_codCaracter As Short = 206 'nuevo
        Dim ReceptorR_codCaracter As Short = 202
        Dim Cab_codMotivo As Short = 203
        'DatoLiquidacion
        Dim itemDetalleLiquidacion_cuitCliente As Long

        'DatoLiquidacion
        itemDetalleLiquidacion_cuitCliente = 1
        ' Defaults to 1, and the K.cdd0 row's NUMER1_ is used when that row exists; the value is
        ' later sent as each item's codCategoria, not as a client CUIT.
        If EN.PH.Setear(K.cdd0) Then itemDetalleLiquidacion_cuitCliente = NNInt64(EN.PH.NUMER1_)


        Dim Com As COMPROBANTES
        Dim Cta As CUENTAS
        Dim Cab As MOVCONTABLES

        ' The header, voucher and account records are taken from CCon once; header fields such as
        ' FECHA_, ALICU1_, DESCUE_ and the retention amounts feed the request below.
        Cab = CCon.Cab
        Com = CCon.Com
        Cta = CCon.Cta
        Dim ivaCliente As New TBL_COMPRO_IVA(EN)
        Dim ids As New IDENTIFICADORES(EN)
        Dim monedas As New MONEDAS(EN)
        Dim det As New DETMOVCONTABLES(EN)

        Dim SolDTE As New WSLSP.GenerarLiquidacionAvicolaSolicitud()
        Dim aRemitos As WSLSP.RemitoSolicitud()
        ' Everything from building the request to reading the response sits in this Try, so any
        ' failure while building, validating or calling the service reaches the single catch that
        ' logs and rethrows.
        Try
            'Autorizar solicitud
            SolDTE.codOperacion = CLiqu_codCaracter 'Código de la operación según tabla "Operación" WSLSP_Operacion
            '1) Setear los remitos Asociados a la Liquidación
            Dim dtRemitos As DataTable
            ' One RemitoSolicitud is created per returned row; ReDim Preserve grows the array by
            ' one each pass, so three rows end as indices 0 to 2.
            dtRemitos = CCon.ObtenerRemitosLiq()
            aRemitos = Nothing
            If Not dtRemitos Is Nothing AndAlso dtRemitos.Rows.Count > 0 Then
                Dim iRem As Integer = 0
                For Each rRem As DataRow In dtRemitos.Rows
                    ReDim Preserve aRemitos(iRem)
                    aRemitos(iRem) = New WSLSP.RemitoSolicitud()
                    aRemitos(iRem).nroRemito = NNString(rRem(K.nroRemito))
                    iRem += 1
                Next
            Else
                ' With no linked remitos the request still carries exactly one remito, numbered
                ' K.dc17, so the remito array is never empty.
                ReDim Preserve aRemitos(0)
                aRemitos(0) = New WSLSP.RemitoSolicitud()
                aRemitos(0).nroRemito = K.dc17
            End If
            SolDTE.remito = aRemitos

            '2 Gastos
            Dim aGasto As WSLSP.GastoSolicitud()
            ' A single expense entry with code 16 carries the header's DESCUE_ rounded to three
            ' decimals and the header VAT rate. The *Specified flags tell the XML serializer which
            ' optional value fields to emit, so alicuota and baseImponible are left out.
            ReDim Preserve aGasto(0)
            aGasto(0) = New BaseForms.WSLSP.GastoSolicitud()
            ' Assigning the array before filling its element works because the request holds a
            ' reference to this same array, not a copy.
            SolDTE.gasto = aGasto
            aGasto(0).alicuotaIVA = Cab.ALICU1_
            aGasto(0).alicuotaIVASpecified = True
            aGasto(0).codGasto = 16
            aGasto(0).importe = System.Math.Round(Cab.DESCUE_, 3)
            aGasto(0).alicuotaSpecified = False
            aGasto(0).baseImponibleSpecified = False
            aGasto(0).importeSpecified = True

            '3
            Dim dl As New WSLSP.DatosLiquidacionAvicolaSolicitud()
            SolDTE.datosLiquidacion = dl
            ' Operation and voucher dates both take the header date FECHA_, and the reason code is
            ' the fixed 203.
            dl.codMotivo = Cab_codMotivo
            dl.fechaComprobante = Cab.FECHA_
            dl.fechaOperacion = Cab.FECHA_

            Dim aCVent As WSLSP.CondicionVentaSolicitud()
            ' Exactly one sale condition, with code 1, is sent.
            ReDim Preserve aCVent(0)
            aCVent(0) = New WSLSP.CondicionVentaSolicitud()
            dl.condicionVenta = aCVent
            aCVent(0).codigo = 1
            'Emisor (Co.Pro.Pro)
            Dim emisor As New WSLSP.EmisorAvicolaSolicitud()
            SolDTE.emisor = emisor
            emisor.codCaracter = EmisorR_codCaracter
            'Resolver AltoValor TBL_COMPRO_vt_codigo = 157
            emisor.tipoComprobante = CLiqu_CodTipoComprobante
            ' Point of sale and voucher number come from CCon, tying the returned CAE to that
            ' voucher.
            emisor.puntoVenta = CCon.PtoVta
            emisor.nroComprobante = CCon.Numero

            'RUCA para la web service
            emisor.nroRUCASpecified = True
            ' Production requires the configured NroRUCA: a zero throws K.ErrorRUCA, which the
            ' catch below logs and rethrows. Any other mode sends RUCA 333.
            If Modo = BE_Comprobantes.ModosCAE.Produccion Then
                emisor.nroRUCA = NroRUCA
                If emisor.nroRUCA = 0 Then
                    Throw New Exception(K.ErrorRUCA)
                End If
            Else
                emisor.nroRUCA = 333
            End If

            'Receptor (Proveedor Frigorífico)
            Dim receptor As New WSLSP.ReceptorAvicolaSolicitud()
            SolDTE.receptor = receptor
            receptor.codCaracter = ReceptorR_codCaracter
            receptor.nroRUCASpecified = True

            'CCCP tabla de ruca   cuentas .numer2 nro ruca
            'VCOCP tabla de ruca                     numer2 nro ruca   

            receptor.nroRUCA = Cta.NUMER2_
            receptor.tipoDoc = 80
            ' Occurrences of K.sC9 in the account CUIT are replaced with K.sEA before Val parses
            ' it. Val stops at the first character it cannot read as a number, so anything left
            ' unreplaced truncates the document number.
            receptor.nroDoc = Val(Cta.CUIT_.Replace(K.sC9, K.sEA))
            ' Homologation overwrites both receiver values with fixed test values after the
            ' account values were assigned.
            If Modo = BE_Comprobantes.ModosCAE.Homologacion Then
                receptor.nroRUCA = 333
                receptor.nroDoc = 20190000037 'prueba 2
            End If
            ' Debug mode logs the voucher type and number to ArchLog and raises HayAviso before
            ' the items are read.
            If ConDebug Then
                AppendStrFile(ArchLog, Now.ToString + K.L003 + Cab.COMPRO_ + K.sC9 + Cab.NROCOM_ + K.wAMP, 512)
                RaiseEvent HayAviso(K.L004, K.L005 + Cab.COMPRO_ + K.sC9 + Cab.NROCOM_)
            End If
            Dim aProductos As WSLSP.ItemDetalleLiquidacionAvicolaSolicitud()

            aProductos = Nothing
            ' Products come from GetProductosLiquidadosXCorte for the header's ASIENT_. If it
            ' yields no rows, aProductos stays Nothing and the request goes out without item
            ' details.
            Dim sistema As New SylaVel.Sistema(EN)
            det.dt = sistema.GetProductosLiquidadosXCorte(Cab.ASIENT_)
            Dim i_ As Integer = 0
            For Each dr As DataRow In det.dt.Rows
                ReDim Preserve aProductos(i_)
                aProductos(i_) = New WSLSP.ItemDetalleLiquidacionAvicolaSolicitud()
                ' Every item shares the settlement type, the header VAT rate and the codCategoria
                ' value chosen above; only quantity, price and meat type vary per row.
                aProductos(i_).tipoLiquidacion = CLiqu_TipoLiquidacion
                aProductos(i_).alicuotaIVA = Cab.ALICU1_
                aProductos(i_).alicuotaIVASpecified = True
                aProductos(i_).cantidad = NNInt32(dr(K.iCantidad))
                aProductos(i_).cuitClienteSpecified = False
                ' Unit price is rounded to three decimals, e.g. 12.34567 becomes 12.346.
                aProductos(i_).precioUnitario = Math.Round(NNDecimal(dr(K.Precio)), 3)
                aProductos(i_).codCategoriaSpecified = True
                aProductos(i_).codCategoria = itemDetalleLiquidacion_cuitCliente
                ' A row meat type of 0 falls back to CodEspecieAnimalAviar, which is 6 unless
                ' configured. For example, a row with 0 sends 6, while a row with 2 sends 2.
                If NNInt16(dr(K.TipoCarneAviar)) <> 0 Then
                    aProductos(i_).tipoCarneAviar = NNInt16(dr(K.TipoCarneAviar))
                Else
                    'TIPO CARNE AVIAR 0 que envia el sistema en el Producto
                    aProductos(i_).tipoCarneAviar = CodEspecieAnimalAviar
                End If
                aProductos(i_).tipoCarneAviarSpecified = True

                i_ += 1
            Next

            SolDTE.itemDetalleLiquidacion = aProductos
            'Validar CUITS
            ids.NUMERO_ = Cta.IDENTI_
            ids.Validar()

            ' Tributes are added only for nonzero retentions, so aTributo and SolDTE.tributo stay
            ' Nothing when both are zero. The running index i makes positions depend on which
            ' exist: with only Ganancias nonzero it lands at index 0, and with both, DGR is 0 and
            ' Ganancias 1.
            Dim aTributo As WSLSP.TributoSolicitud() = Nothing

            Dim i As Integer = 0
            'RETENCION INGRESOS BRUTOS DGR
            If Cab.RETDGR_ <> 0 Then
                ReDim Preserve aTributo(i)
                aTributo(i) = New WSLSP.TributoSolicitud()
                ' SolDTE.tributo is reassigned after each ReDim because ReDim Preserve allocates a
                ' new array; without it, the request would keep pointing at the shorter one.
                ' Amounts here round to two decimals, unlike the three used for prices and the
                ' expense.
                SolDTE.tributo = aTributo
                aTributo(i).codTributo = 5 'Retención Ingresos Brutos DGR
                aTributo(i).importe = System.Math.Round(Cab.RETDGR_, 2)
                aTributo(i).importeSpecified = True
                aTributo(i).baseImponibleSpecified = False
                aTributo(i).alicuotaSpecified = False
                i += 1
            End If

            'RETENCION IMPUESTO A LAS GANANCIAS
            If Cab.RETGAN_ <> 0 Then
                ReDim Preserve aTributo(i)
                aTributo(i) = New WSLSP.TributoSolicitud()
                SolDTE.tributo = aTributo
                aTributo(i).codTributo = 3 'Retención Impuesto a las Ganancias'
                aTributo(i).importe = System.Math.Round(Cab.RETGAN_, 2)
                aTributo(i).importeSpecified = True
                aTributo(i).baseImponibleSpecified = False
                aTributo(i).alicuotaSpecified = False
                i += 1
            End If
            ' The validation callback is a process-wide static. From this point,
            ' ValidarCertificado decides certificate acceptance for every HTTPS connection the
            ' process opens, not just this client.
            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                    New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            ' 300000 ms, i.e. five minutes, for the service call.
            clienteWS.Timeout = 5 * 60 * 1000

            ' SoloXML writes the serialized request to LOCAL_PATH + K.archivoXML and returns True
            ' without contacting the service; debug mode writes the same file and carries on.
            If ConDebug Or SoloXML Then
                File.WriteAllText(LOCAL_PATH + K.archivoXML, ReturnSerializedXML(SolDTE))
                If SoloXML Then Return True
            End If


            ' Success depends only on caeSpecified; a response with a header but no CAE goes to
            ' the error branch.
            Dim rta As WSLSP.LiquidacionAvicolaDetalleRespuesta = clienteWS.generarLiquidacionAvicola(solicitudAuth, SolDTE)
            If ConDebug Then File.WriteAllText(LOCAL_PATH + K.archivoXMLR, ReturnSerializedXML(rta))
            If rta.cabecera IsNot Nothing AndAlso rta.cabecera.caeSpecified Then
                ' The CAE, its expiry date and the barcode number are stored on the header, and
                ' the method returns whatever Modificar returns when persisting them.
                CCon.Cab.NROCAE_ = rta.cabecera.cae.ToString
                CCon.Cab.FECCAE_ = rta.cabecera.fechaVencimientoCae
                CCon.Cab.CAE_ID_ = NNInt32(rta.cabecera.nroCodigoBarras)
                If ConDebug Then
                    AppendStrFile(ArchLog, Now.ToString + K.L006 + Cab.COMPRO_ + Cab.NROCOM_ + K.L060 + CCon.Cab.NROCAE_ + K.wAMP, 512)
                End If

                Return CCon.Cab.Modificar()
            Else
                ' Errors are collected only when the first entry has a description. Each one is
                ' appended to NROCAE_, so the header's CAE field ends up holding the error text,
                ' and HayError is raised once per error.
                If rta.errores IsNot Nothing AndAlso rta.errores.Length > 0 AndAlso rta.errores(0).descripcion IsNot Nothing Then
                    For Each err As WSLSP.CodigoDescripcion In rta.errores
                        CCon.Cab.NROCAE_ &= K.L067 & err.codigo & K.L068 & err.descripcion & K.wAMP
                        RaiseEvent HayError(err.codigo, err.codigo + K.sC9 + err.descripcion)
                    Next
                End If
                AppendStrFile(ArchLog, Now.ToString + K.L008 + Cab.COMPRO_ + Cab.NROCOM_ + K.L061 + CCon.Cab.NROCAE_ + K.wAMP, 512)
                ' The outer catch also catches this exception, so a rejection is written to
                ' ArchLog twice: once with K.L008 here and again with K.L009.
                Throw New Exception(K.L008 + Cab.COMPRO_ + Cab.NROCOM_ + K.L061 + CCon.Cab.NROCAE_ + K.wAMP)
            End If

        Catch ex As Exception
            ' Every failure path, including the exceptions thrown above, ends here: the message is
            ' appended to ArchLog before the exception reaches the caller.
            AppendStrFile(ArchLog, Now.ToString + K.L009 + Cab.COMPRO_ + Cab.NROCOM_ + K.L010 + ex.Message, 512)
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns a text report of the reason tables: the K.sC0 header, the server timestamp, any
    ''' errors, then the general, pork and poultry lists separated by K.L012 and K.L013. Exceptions
    ''' are never thrown to the caller; their message is returned instead, so callers get a string
    ''' either way.
    ''' </summary>
    Public Function WSLSP_GetMotivos() As String

        Try
            Dim Archdescrip As String = K.sC0 'ConsultarMotivos
            ConectoConsultas(Archdescrip)

            Dim clienteWS As New WSLSP.LspService
            clienteWS.Url = UrlService

            Dim solicitudAuth As New WSLSP.Auth()
            solicitudAuth.cuit = CUIT
            solicitudAuth.token = StrTokenAut
            solicitudAuth.sign = StrSignAut


            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)

            clienteWS.Timeout = 5 * 60 * 1000

            Dim rta As WSLSP.ConsultarMotivosRespuesta = clienteWS.consultarMotivos(solicitudAuth)

            ' Metadata adds the service date, time and server name when present. Each list is
            ' skipped if its array is Nothing, but the section labels are appended regardless.
            If rta.metadata IsNot Nothing Then
                Archdescrip += rta.metadata.fechaHora.ToShortDateString + K.hs + rta.metadata.fechaHora.ToShortTimeString
                Archdescrip += K.L011 + rta.metadata.servidor + K.wAMP
            End If

            If rta.errores IsNot Nothing Then
                For Each err As WSLSP.CodigoDescripcion In rta.errores
                    Archdescrip += err.codigo + K.sC9 + err.descripcion + K.wAMP
                Next
            End If


            If rta.motivo IsNot Nothing Then
                For Each tpcmp As WSLSP.CodigoDescripcion In rta.motivo
                    Archdescrip += tpcmp.codigo + K.sC9 + tpcmp.descripcion + K.wAMP
                Next
            End If
            Archdescrip += K.wAMP
            Archdescrip += K.L012
            If rta.motivoPorcino IsNot Nothing Then
                For Each tpcmp As WSLSP.CodigoDescripcion In rta.motivoPorcino
                    Archdescrip += tpcmp.codigo + K.sC9 + tpcmp.descripcion + K.wAMP
                Next
            End If

            Archdescrip += K.wAMP

            Archdescrip += K.L013

            If rta.motivoAvicola IsNot Nothing Then
                For Each uni As WSLSP.CodigoDescripcion In rta.motivoAvicola
                    Archdescrip += uni.codigo + K.sC9 + uni.descripcion + K.wAMP
                Next
            End If

            Return Archdescrip
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Same report pattern for operations: a general list, then a pork section labelled K.L014 and
    ''' a poultry section labelled K.L013.
    ''' </summary>
    Public Function WSLSP_GetOperaciones() As String

        Try
            Dim Archdescrip As String = K.sC1
            ConectoConsultas(Archdescrip)

            Dim clienteWS As New WSLSP.LspService
            clienteWS.Url = UrlService

            Dim solicitudAuth As New WSLSP.Auth()
            solicitudAuth.cuit = CUIT
            solicitudAuth.token = StrTokenAut
            solicitudAuth.sign = StrSignAut


            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            clienteWS.Timeout = 5 * 60 * 1000
            Dim rta As WSLSP.ConsultarOperacionesRespuesta = clienteWS.consultarOperaciones(solicitudAuth)


            If rta.metadata IsNot Nothing Then
                Archdescrip += rta.metadata.fechaHora.ToShortDateString + K.hs + rta.metadata.fechaHora.ToShortTimeString
                Archdescrip += K.L011 + rta.metadata.servidor + K.wAMP
            End If

            If rta.errores IsNot Nothing Then
                For Each err As WSLSP.CodigoDescripcion In rta.errores
                    Archdescrip += err.codigo + K.sC9 + err.descripcion + K.wAMP
                Next
            End If

            If rta.operacion IsNot Nothing Then
                For Each uni As WSLSP.CodigoDescripcion In rta.operacion
                    Archdescrip += uni.codigo + K.sC9 + uni.descripcion + K.wAMP
                Next
            End If

            Archdescrip += K.wAMP
            Archdescrip += K.L014
            If rta.operacionPorcina IsNot Nothing Then
                For Each uni As WSLSP.CodigoDescripcion In rta.operacionPorcina
                    Archdescrip += uni.codigo + K.sC9 + uni.descripcion + K.wAMP
                Next
            End If
            Archdescrip += K.wAMP
            Archdescrip += K.L013
            If rta.operacionAvicola IsNot Nothing Then
                For Each uni As WSLSP.CodigoDescripcion In rta.operacionAvicola
                    Archdescrip += uni.codigo + K.sC9 + uni.descripcion + K.wAMP
                Next
            End If

            Return Archdescrip
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Same pattern with a single list of settlement types and no species sections.
    ''' </summary>
    Public Function WSLSP_GetTiposLiquidacion() As String

        Try
            Dim Archdescrip As String = K.sCU
            ConectoConsultas(Archdescrip)

            Dim clienteWS As New WSLSP.LspService
            clienteWS.Url = UrlService

            Dim solicitudAuth As New WSLSP.Auth()
            solicitudAuth.cuit = CUIT
            solicitudAuth.token = StrTokenAut
            solicitudAuth.sign = StrSignAut


            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            clienteWS.Timeout = 5 * 60 * 1000
            Dim rta As WSLSP.ConsultarTiposLiquidacionRespuesta = clienteWS.consultarTiposLiquidacion(solicitudAuth)


            If rta.metadata IsNot Nothing Then
                Archdescrip += rta.metadata.fechaHora.ToShortDateString + K.hs + rta.metadata.fechaHora.ToShortTimeString
                Archdescrip += K.L011 + rta.metadata.servidor + K.wAMP
            End If

            If rta.errores IsNot Nothing Then
                For Each err As WSLSP.CodigoDescripcion In rta.errores
                    Archdescrip += err.codigo + K.sC9 + err.descripcion + K.wAMP
                Next
            End If


            If rta.tipoLiquidacion IsNot Nothing Then
                For Each clspestadosdom As WSLSP.CodigoDescripcion In rta.tipoLiquidacion
                    Archdescrip += clspestadosdom.codigo + K.sC9 + clspestadosdom.descripcion + K.wAMP
                Next
            End If

            Return Archdescrip
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Same pattern for voucher types, with one list only.
    ''' </summary>
    Public Function WSLSP_GetTiposComprobantes() As String

        Try
            Dim Archdescrip As String = K.sDA
            ConectoConsultas(Archdescrip)

            Dim clienteWS As New WSLSP.LspService
            clienteWS.Url = UrlService

            Dim solicitudAuth As New WSLSP.Auth()
            solicitudAuth.cuit = CUIT
            solicitudAuth.token = StrTokenAut
            solicitudAuth.sign = StrSignAut


            System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            clienteWS.Timeout = 5 * 60 * 1000
            Dim rta As WSLSP.ConsultarTiposComprobanteRespuesta = clienteWS.consultarTiposComprobante(solicitudAuth)

            If rta.metadata IsNot Nothing Then
                Archdescrip += rta.metadata.fechaHora.ToShortDateString + K.hs + rta.metadata.fechaHora.ToShortTimeString
                Archdescrip += K.L011 + rta.metadata.servidor + K.wAMP
            End If

            If rta.errores IsNot Nothing Then
                For Each err As WSLSP.CodigoDescripcion In rta.errores
                    Archdescrip += err.codigo + K.sC9 + err.descripcion + K.wAMP
                Next
            End If


            If rta.tipoComprobante IsNot Nothing Then
                For Each uni As WSLSP.CodigoDescripcion In rta.tipoComprobante
                    Archdescrip += uni.codigo + K.sC9 + uni.descripcion + K.wAMP
                Next
            End If

            Return Archdescrip
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function
    ''' <summary>
    ''' Same pattern for participant characters, with general, pork and poultry sections laid out
    ''' like the operations report.
    ''' </summary>
    Public Function WSLSP_GetTiposCaracteres() As String

        Try
            Dim Archdescrip As String = K.sDE
            ConectoConsultas(Archdescrip)

            Dim clienteWS As New WSLSP.LspService
            clienteWS.Url = UrlService

            Dim solicitudAuth As New WSLSP.Auth()
            solicitudAuth.cuit = CUIT
            solicitudAuth.token = StrTokenAut
            solicitudAuth.sign = StrSignAut


            System.Net.ServicePointManager.ServerCertificateValidationCallback =
                New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            clienteWS.Timeout = 5 * 60 * 1000
            Dim rta As WSLSP.ConsultarCaracteresParticipanteRespuesta = clienteWS.consultarCaracteresParticipante(solicitudAuth)

            If rta.metadata IsNot Nothing Then
                Archdescrip += rta.metadata.fechaHora.ToShortDateString + K.hs + rta.metadata.fechaHora.ToShortTimeString
                Archdescrip += K.L011 + rta.metadata.servidor + K.wAMP
            End If

            If rta.errores IsNot Nothing Then
                For Each err As WSLSP.CodigoDescripcion In rta.errores
                    Archdescrip += err.codigo + K.sC9 + err.descripcion + K.wAMP
                Next
            End If

            If rta.caracter IsNot Nothing Then
                For Each tpcmp As WSLSP.CodigoDescripcion In rta.caracter
                    Archdescrip += tpcmp.codigo + K.sC9 + tpcmp.descripcion + K.wAMP
                Next
            End If

            Archdescrip += K.wAMP
            Archdescrip += K.L014
            If rta.caracterPorcino IsNot Nothing Then
                For Each tpcmp As WSLSP.CodigoDescripcion In rta.caracterPorcino
                    Archdescrip += tpcmp.codigo + K.sC9 + tpcmp.descripcion + K.wAMP
                Next
            End If

            Archdescrip += K.wAMP

            Archdescrip += K.L013
            If rta.caracterAvicola IsNot Nothing Then
                For Each tpcmp As WSLSP.CodigoDescripcion In rta.caracterAvicola
                    Archdescrip += tpcmp.codigo + K.sC9 + tpcmp.descripcion + K.wAMP
                Next
            End If

            Return Archdescrip
        Catch ex As Exception
            Return ex.Message
        End Try

    End Function


#End Region


End Class
End Namespace
