Imports ComponentFactory.Krypton.Toolkit
Imports Comunes.FuncionesComunes
Imports Comunes.clsLetras
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports BE_Comprobantes.BEComprobantes
Imports SylaVel.Enumeraciones
Imports BE_Comprobantes

Namespace BaseForms
Partial Public Class CAE
    Implements BE_Comprobantes.ICAE

    ''' <summary>
    ''' Queries one LSP settlement by point of sale, number and type and renders it as a tagged
    ''' string. The raw response is kept in RespLSP, or in RespLSPAvicola when the type is 157. Both
    ''' fields are cleared first, so afterwards at most the one matching the type is set.
    ''' WSLSP_SendAjusteDeCredito reads RespLSP, so it needs an earlier successful call here with a
    ''' type other than 157.
    ''' </summary>
    Public Function WSLSP_ConsultaCompro(ByVal ptovta As Integer, ByVal numero As Integer, ByVal codcom As Short) As String
        Try
            RespLSP = Nothing
            RespLSPAvicola = Nothing

            ' The returned string always starts with NImpresora, and everything below is appended
            ' to it; ConectoConsultas receives this starting value.
            Dim StrReturn As String = NImpresora

            ConectoConsultas(StrReturn)

            Dim wscaeLSP As New BaseForms.WSLSP.LspService() With {.Url = UrlService}
            Dim autLSP As New BaseForms.WSLSP.Auth() With {.cuit = CUIT, .token = StrTokenAut, .sign = StrSignAut}

            Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)

            wscaeLSP.Timeout = 300000

            ' A type of 0 is replaced by 180 before any request, so callers can pass 0 for the
            ' default. WSLSP_ConsultaUltimo applies the same substitution.
            If codcom = 0 Then
                codcom = 180
            End If

            ' Type 157 is sent to consultarLiquidacionAvicolaPorNroComp; every other type goes to
            ' consultarLiquidacionPorNroComprobante.
            If codcom <> 157 Then
                Dim ent As New BaseForms.WSLSP.ConsultarLiquidacionPorNroComprobanteSolicitud With {.puntoVenta = ptovta, .nroComprobante = numero, .tipoComprobante = codcom}
                RespLSP = wscaeLSP.consultarLiquidacionPorNroComprobante(autLSP, ent)

                ' Each record ends in "¬". Metadata is written as date, Tilda, time, "|", server.
                ' Each error is written as codigo, Colon, descripcion.
                If Not RespLSP.metadata Is Nothing Then
                    StrReturn &= RespLSP.metadata.fechaHora.ToShortDateString & Tilda & RespLSP.metadata.fechaHora.ToShortTimeString
                    StrReturn &= "|" & RespLSP.metadata.servidor & "¬"
                End If
                If Not RespLSP.errores Is Nothing Then
                    For Each err As BaseForms.WSLSP.CodigoDescripcion In RespLSP.errores
                        StrReturn &= err.codigo & Colon & err.descripcion & "¬"
                    Next
                End If
                ' The tagged section is written only when cabecera is present, and each tag is
                ' followed directly by its value and "¬". For example, point of sale 3 and number
                ' 15 give "<DOCUMENTO>3", Colon, "15¬". Item lines carry cantidad, codCorte,
                ' precioUnitario and importeTotal separated by Pipe.
                If Not RespLSP.cabecera Is Nothing Then

                    StrReturn &= "" & "<LSP>"
                    StrReturn &= "<DOCUMENTO>" & ptovta.ToString & Colon & numero.ToString & "¬"
                    StrReturn &= "<FECPROC>" & RespLSP.cabecera.fechaProcesoAFIP.ToShortDateString & "¬"
                    StrReturn &= "<CAE>" & RespLSP.cabecera.cae.ToString & "¬"
                    StrReturn &= "<VTOCAE>" & RespLSP.cabecera.fechaVencimientoCae.ToShortDateString & "¬"
                    StrReturn &= "<ADICIO>" & RespLSP.datosAdicionales & "¬"
                    StrReturn &= "<RSOC>" & RespLSP.emisor.razonSocial & "¬"
                    StrReturn &= "<RAZSOC>" & RespLSP.receptor.nombre & "¬"
                    StrReturn &= "" & "<DETALLE>"
                    StrReturn &= "" & "<ITEMS>"
                    For Each item As BaseForms.WSLSP.ItemDetalleLiquidacionRespuesta In RespLSP.itemDetalleLiquidacion
                        StrReturn &= item.cantidad.ToString & Pipe & item.codCorte.ToString & Pipe & item.precioUnitario.ToString & Pipe & item.importeTotal.ToString & "¬"
                    Next
                    StrReturn &= "" & "<RESUMEN>"
                    StrReturn &= "<IMPBRUTO>" & RespLSP.resumenTotales.importeBruto.ToString & "¬"
                    StrReturn &= "<IVAIMPBRUTO>" & RespLSP.resumenTotales.importeIVASobreBruto.ToString & "¬"
                    StrReturn &= "<IMPGTOS>" & RespLSP.resumenTotales.importeTotalGastos.ToString & "¬"
                    StrReturn &= "<IVAIMPGTOS>" & RespLSP.resumenTotales.importeIVASobreGastos.ToString & "¬"
                    StrReturn &= "<IMPNETO>" & RespLSP.resumenTotales.importeTotalNeto.ToString & "¬"
                    StrReturn &= "<IMPTRIB>" & RespLSP.resumenTotales.importeTotalTributos.ToString & "¬"

                    ' Each gasto becomes "<ITEM><ALICUOTA>" followed by the alicuota, then
                    ' "<ALICUOTAIVA>" and the IVA rate, then "<IMPORTE>" and the amount, closed by
                    ' "¬".
                    If Not RespLSP.gasto Is Nothing Then
                        StrReturn &= "<GASTOS>"
                        For Each gto As BaseForms.WSLSP.GastoRespuesta In RespLSP.gasto
                            StrReturn &= "<ITEM>" & "<ALICUOTA>" & gto.alicuota.ToString
                            StrReturn &= "<ALICUOTAIVA>" & gto.alicuotaIVA.ToString
                            StrReturn &= "<IMPORTE>" & gto.importe.ToString
                            StrReturn &= "¬"
                        Next
                    End If
                    ' Only this non-157 branch reports the adjusted comprobante, with its point of
                    ' sale, number, adjustment type and mode.
                    If Not RespLSP.ajuste Is Nothing Then
                        StrReturn &= "" & "<AJUSTANDO>"
                        StrReturn &= "<DOCUMENTO>" & RespLSP.ajuste.comprobanteAjustado.puntoVenta.ToString & Colon & RespLSP.ajuste.comprobanteAjustado.nroComprobante.ToString & "¬"
                        StrReturn &= "<TIPAJU>" & RespLSP.ajuste.tipoAjuste & "¬"
                        StrReturn &= "<MODAJU>" & RespLSP.ajuste.modoAjuste & "¬"
                    End If
                    ' A second "<LSP>" tag opens a short trailer that repeats the trimmed CAE
                    ' under NROCAI_ and the net total under TOT.
                    StrReturn &= "" & "<LSP>"
                    StrReturn &= "<NROCAI_>" & RespLSP.cabecera.cae.ToString.Trim & "¬"
                    StrReturn &= "<TOT>" & RespLSP.resumenTotales.importeTotalNeto.ToString & "¬"
                End If
            Else
                Dim ent As New BaseForms.WSLSP.ConsultarLiquidacionPorNroComprobanteSolicitud With {.puntoVenta = ptovta, .nroComprobante = numero, .tipoComprobante = codcom}
                RespLSPAvicola = wscaeLSP.consultarLiquidacionAvicolaPorNroComp(autLSP, ent)
                If Not RespLSPAvicola.metadata Is Nothing Then
                    StrReturn &= RespLSPAvicola.metadata.fechaHora.ToShortDateString & Tilda & RespLSPAvicola.metadata.fechaHora.ToShortTimeString
                    StrReturn &= "|" & RespLSPAvicola.metadata.servidor & "¬"
                End If
                If Not RespLSPAvicola.errores Is Nothing Then
                    For Each err As BaseForms.WSLSP.CodigoDescripcion In RespLSPAvicola.errores
                        StrReturn &= err.codigo & Colon & err.descripcion & "¬"
                    Next
                End If
                If Not RespLSPAvicola.cabecera Is Nothing Then
                    StrReturn &= "" & "<LSP>"
                    StrReturn &= "<DOCUMENTO>" & ptovta.ToString & Colon & numero.ToString & "¬"
                    StrReturn &= "<FECPROC>" & RespLSPAvicola.cabecera.fechaProcesoAFIP.ToShortDateString & "¬"
                    StrReturn &= "<CAE>" & RespLSPAvicola.cabecera.cae.ToString & "¬"
                    StrReturn &= "<VTOCAE>" & RespLSPAvicola.cabecera.fechaVencimientoCae.ToShortDateString & "¬"
                    StrReturn &= "<ADICIO>" & RespLSPAvicola.datosAdicionales & "¬"
                    StrReturn &= "<RSOC>" & RespLSPAvicola.emisor.razonSocial & "¬"
                    StrReturn &= "<RAZSOC>" & RespLSPAvicola.receptor.nombre & "¬"
                    StrReturn &= "" & "<DETALLE>"
                    StrReturn &= "" & "<ITEMS>"
                    ' Avicola items have no codCorte, so each line has three Pipe-separated fields
                    ' instead of four, and this branch writes no ajuste section.
                    For Each item As BaseForms.WSLSP.ItemDetalleLiquidacionAvicolaRespuesta In RespLSPAvicola.itemDetalleLiquidacion
                        StrReturn &= item.cantidad.ToString & Pipe & item.precioUnitario.ToString & Pipe & item.importeTotal.ToString & "¬"
                    Next
                    StrReturn &= "" & "<RESUMEN>"
                    StrReturn &= "<IMPBRUTO>" & RespLSPAvicola.resumenTotales.importeBruto.ToString & "¬"
                    StrReturn &= "<IVAIMPBRUTO>" & RespLSPAvicola.resumenTotales.importeIVASobreBruto.ToString & "¬"
                    StrReturn &= "<IMPGTOS>" & RespLSPAvicola.resumenTotales.importeTotalGastos.ToString & "¬"
                    StrReturn &= "<IVAIMPGTOS>" & RespLSPAvicola.resumenTotales.importeIVASobreGastos.ToString & "¬"
                    StrReturn &= "<IMPNETO>" & RespLSPAvicola.resumenTotales.importeTotalNeto.ToString & "¬"
                    StrReturn &= "<IMPTRIB>" & RespLSPAvicola.resumenTotales.importeTotalTributos.ToString & "¬"

                    If Not RespLSPAvicola.gasto Is Nothing Then
                        StrReturn &= "<GASTOS>"
                        For Each gto As BaseForms.WSLSP.GastoRespuesta In RespLSPAvicola.gasto
                            StrReturn &= "<ITEM>" & "<ALICUOTA>" & gto.alicuota.ToString
                            StrReturn &= "<ALICUOTAIVA>" & gto.alicuotaIVA.ToString
                            StrReturn &= "<IMPORTE>" & gto.importe.ToString
                            StrReturn &= "¬"
                        Next
                    End If

                    StrReturn &= "" & "<LSP>"
                    StrReturn &= "<NROCAI_>" & RespLSPAvicola.cabecera.cae.ToString.Trim & "¬"
                    StrReturn &= "<TOT>" & RespLSPAvicola.resumenTotales.importeTotalNeto.ToString & "¬"

                End If
            End If

            Return StrReturn
        Catch ex As Exception
            ' Any exception returns "Error Consulta Comprobante [" plus the message. This includes
            ' a Nothing response, or a missing emisor, receptor, item list or totals under a
            ' present cabecera. RespLSP or RespLSPAvicola may already hold the response at that
            ' point.
            Return ("Error Consulta Comprobante [" & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Returns the last LSP number authorized for codcom at ptovta in two ways: through UltNro, and
    ''' as "&lt;ULT&gt;n¬" at the end of the string. Service errors are listed but do not stop the
    ''' tag from being written. When an exception occurs, UltNro is 0 and only the message is
    ''' returned, without the tag.
    ''' </summary>
    Public Function WSLSP_ConsultaUltimo(ByVal ptovta As Integer, ByVal codcom As Short, ByRef UltNro As Long) As String
        Try

            Dim StrReturn As String = NImpresora

            ConectoConsultas(StrReturn)

            Dim wscaeLSP As New BaseForms.WSLSP.LspService() With {.Url = UrlService}
            Dim autLSP As New BaseForms.WSLSP.Auth() With {.cuit = CUIT, .token = StrTokenAut, .sign = StrSignAut}

            Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)

            wscaeLSP.Timeout = 300000

            If codcom = 0 Then
                codcom = 180
            End If

            Dim ent As New BaseForms.WSLSP.ConsultarUltNroComprobantePorPtoVtaSolicitud()
            ent.puntoVenta = ptovta
            ent.tipoComprobante = codcom

            Dim resp As BaseForms.WSLSP.ConsultarUltNroComprobantePorPtoVtaRespuesta
            resp = wscaeLSP.consultarUltimoNroComprobantePorPtoVta(autLSP, ent)

            If Not resp.metadata Is Nothing Then
                StrReturn &= resp.metadata.fechaHora.ToShortDateString & Tilda & resp.metadata.fechaHora.ToShortTimeString
                StrReturn &= "|" & resp.metadata.servidor & "¬"
            End If

            If Not resp.errores Is Nothing Then
                For Each err As BaseForms.WSLSP.CodigoDescripcion In resp.errores
                    StrReturn &= err.codigo & Colon & err.descripcion & "¬"
                Next
            End If

            StrReturn &= "" & "<ULT>" & resp.nroComprobante.ToString & "¬"

            UltNro = resp.nroComprobante
            Return StrReturn
        Catch ex As Exception
            UltNro = 0
            Return (ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Sends a credit adjustment against CCon's comprobante, built from the settlement in RespLSP:
    ''' one gasto and every item at its full original quantity. It checks SePuedeAjustarLSP, loads
    ''' the certificate, selects wsLsp and gets a token, reads the last number, then sends. On
    ''' success it updates CCon.Cab and returns Modificar's result. Every failure path logs to
    ''' ArchLog and throws.
    ''' </summary>
    Public Function WSLSP_SendAjusteDeCredito() As Boolean
        Dim Gastos() As BaseForms.WSLSP.GastoSolicitud
        Dim Items() As BaseForms.WSLSP.ItemDetalleAjusteSolicitud
        Try
            Dim PtoVta As Integer = CCon.PtoVta
            ' GetCodCompro returns a String. It is used as tipoComprobante and converted
            ' implicitly to the Short parameter of WSLSP_ConsultaUltimo, where a non-numeric code
            ' would throw.
            Dim CodComp As String = GetCodCompro(CCon.Codigo, CCon.Letra)

            If Not SePuedeAjustarLSP() Then
                Throw New Exception("No se puede ajustar una factura ajustada")
            End If

            If Not CargoPFX() Then
                Throw New Exception("Problemas con el acceso a AFIP")
            End If

            ' Servicio is set before PidoTokenYSing, so the token request runs with wsLsp selected
            ' rather than whichever service was active before.
            Servicio = ServiciosCAE.wsLsp

            If Not PidoTokenYSing() Then
                RaiseEvent HayError(HEX999, HEX999 & StrTokenAut)
                Throw New Exception("Problemas de autentificación en AFIP")
            End If


            Dim wscaeLSP As New BaseForms.WSLSP.LspService() With {.Url = UrlService}
            Dim autLSP As New BaseForms.WSLSP.Auth() With {.cuit = CUIT, .token = StrTokenAut, .sign = StrSignAut}

            Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidarCertificado)

            wscaeLSP.Timeout = 300000

            Dim ent As New BaseForms.WSLSP.GenerarAjusteSolicitud With {.tipoAjuste = BaseForms.WSLSP.TipoAjuste.C, .datosAdicionales = "Ajuste de Credito", .ajusteFinanciero = New BaseForms.WSLSP.AjusteFinancieroSolicitud}
            ' ReDim Preserve on an unallocated array creates one element. The array is attached to
            ' ajusteFinanciero.gasto before Gastos(0) is filled, which works because the request
            ' holds the same array reference.
            ReDim Preserve Gastos(0)
            Gastos(0) = New BaseForms.WSLSP.GastoSolicitud
            ent.ajusteFinanciero.gasto = Gastos

            ' The single gasto takes its IVA rate and amount from the first gasto of the consulted
            ' settlement, with codGasto 16. RespLSP.gasto must have at least one entry, or this
            ' line throws.
            Gastos(0).alicuotaIVA = NNDecimal(RespLSP.gasto(0).alicuotaIVA)
            Gastos(0).alicuotaIVASpecified = True

            Gastos(0).codGasto = 16

            Gastos(0).importe = NNDecimal(RespLSP.gasto(0).importe)
            ' The Specified flags tell XmlSerializer which optional values to emit. alicuota and
            ' baseImponible are left out of the request, while alicuotaIVA and importe are sent.
            Gastos(0).alicuotaSpecified = False
            Gastos(0).baseImponibleSpecified = False
            Gastos(0).importeSpecified = True
            ent.emisor = New BaseForms.WSLSP.EmisorAjusteSolicitud With {.comprobanteAAjustar = New BaseForms.WSLSP.ComprobanteAAjustar With {.nroComprobante = CCon.Numero, .puntoVenta = PtoVta, .tipoComprobante = CodComp}}
            Dim Ult As Integer
            Dim LUlt As Long
            Ult = 0
            ' The new comprobante number is the last reported number plus one; for example, a last
            ' number of 41 gives 42. The "<ULT>" check relies on WSLSP_ConsultaUltimo writing that
            ' tag only when its request completed.
            Dim RetUlt As String = WSLSP_ConsultaUltimo(PtoVta, CodComp, LUlt)
            If RetUlt Is Nothing OrElse Not RetUlt.Contains("<ULT>") Then
                Throw New Exception("Problemas Con AFIP al consultar el ultimo comprobante " & RetUlt)
            End If
            Ult = LUlt
            ent.emisor.nroComprobante = Ult + 1
            ent.emisor.puntoVenta = PtoVta

            ent.fechaComprobante = Now
            ' Creates one adjustment item per item of the consulted settlement. Each points at its
            ' nroItem and carries the original cantidad unchanged. An empty item list gives Items
            ' with no elements.
            ReDim Preserve Items(RespLSP.itemDetalleLiquidacion.Length - 1)
            Dim i As Integer = 0

            For Each it As BaseForms.WSLSP.ItemDetalleLiquidacionRespuesta In RespLSP.itemDetalleLiquidacion
                Items(i) = New BaseForms.WSLSP.ItemDetalleAjusteSolicitud
                Items(i).nroItemAjustar = NNInt16(it.nroItem)
                Items(i).ajusteFisico = New BaseForms.WSLSP.AjusteFisicoSolicitud With {.cantidad = it.cantidad}
                i += 1
            Next


            ent.itemDetalleAjusteLiquidacion = Items

            Dim resp As BaseForms.WSLSP.LiquidacionDetalleRespuesta
            resp = wscaeLSP.generarAjuste(autLSP, ent)

            ' Success requires both a cabecera and caeSpecified. The new CAE, its expiry and the
            ' barcode number then go into CCon.Cab, FECANU_ gets the current time, and OBSERV_ is
            ' prefixed with the new point of sale and number.
            If Not resp.cabecera Is Nothing AndAlso resp.cabecera.caeSpecified Then
                CCon.Cab.NROCAI_ = resp.cabecera.cae.ToString
                CCon.Cab.FECCAI_ = resp.cabecera.fechaVencimientoCae
                CCon.Cab.CANTI1_ = NNInt32(resp.cabecera.nroCodigoBarras)
                CCon.Cab.FECANU_ = Now
                CCon.Cab.OBSERV_ = "CAE ANULADO POR COMPROBANTE " & resp.emisor.puntoVenta.ToString & Colon & resp.emisor.nroComprobante.ToString & ENTER & CCon.Cab.OBSERV_.Trim

                If ConDebug Then
                    AppendStrFile(ArchLog, Now.ToString & " CAE ANULADA OK PARA " & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & " POR f " & resp.emisor.puntoVenta.ToString & Colon & resp.emisor.nroComprobante.ToString & ENTER, 512)
                End If

                ' RespLSP.pdf is replaced with the adjustment's pdf, so later readers of RespLSP
                ' get that document instead of the consulted one.
                RespLSP.pdf = resp.pdf
                Return CCon.Cab.Modificar
            End If

            ' Service errors are appended to NROCAE_, one per line, and raised as HayError. The
            ' record is then logged and an exception thrown, which the Catch logs again before
            ' rethrowing.
            If Not resp.errores Is Nothing Then
                For Each err As BaseForms.WSLSP.CodigoDescripcion In resp.errores
                    CCon.Cab.NROCAE_ &= err.codigo & Colon & err.descripcion & ENTER
                    RaiseEvent HayError(err.codigo, err.codigo & Colon & err.descripcion)
                Next
            End If

            AppendStrFile(ArchLog, Now.ToString & Tilda & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & RETORNO & CCon.Cab.NROCAE_ & ENTER, 512)
            Throw New Exception("Problemas Con AFIP al anular " & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & RETORNO & CCon.Cab.NROCAE_ & ENTER)

        Catch ex As Exception
            AppendStrFile(ArchLog, Now.ToString & Tilda & CCon.Cab.COMPRO_ & CCon.Cab.NROCOM_ & " Exception " & ex.Message, 512)
            Throw (ex)
        End Try
    End Function
End Class
End Namespace
