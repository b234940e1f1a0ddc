' Builds liquidation requests for the LSP web service through the WSLSP proxy, sends them and
' records the returned CAE, as two entry points of the partial CAE class. Each method reads the
' header, account and articles that CCon already holds, fills a GenerarLiquidacionSolicitud
' section by section, can dump it as XML, and calls generarLiquidacion with an Auth built from
' CUIT, token and sign. When the response carries a CAE, its number, expiry and barcode number are
' copied to CCon.Cab and the result of Modificar is returned. Otherwise the returned errors are
' gathered into NROCAE_, raised through HayError, logged and thrown. Modo decides between fixed
' test values and production values in both methods.
Imports BE_Comprobantes
Imports SylaVel
Imports Comunes
Imports System.IO

Namespace BaseForms
Partial Public Class CAE
    Implements BE_Comprobantes.ICAE


#Region "Nuevo LSP AFIP"

    ''' <summary>
    ''' Sends a liquidation whose codes come from the first article and its unit record, with one
    ''' item per product row of the entry. With SoloXML True it only writes the request XML and
    ''' returns True. On success it returns Cab.Modificar's result; every other outcome ends in an
    ''' exception.
    ''' </summary>
    Public Function WSLSP_SendCAERequestXArt(Optional ByVal SoloXML As Boolean = False) As Boolean
        'Genera Liquidación Sin Producto AFIP
        'Esta función envía los datos de una liquidacion por art 229 a traves del Nuevo WS de Liquidacion de AFIP
        Dim svcLSP As New WSLSP.LspService With {.Url = Me.UrlService}
        Dim Auth As New WSLSP.Auth With {.cuit = Me.CUIT, .token = StrTokenAut, .sign = StrSignAut}
        ' The three codes are chosen together from the first article's CODMTX_ prefix and then
        ' used for the operation, the emisor role and the receptor role.
        Dim codLiquidacion As Short = 0, codRolEmisor As Short = 0, codRolReceptor As Short = 0

        Dim art As ARTICULOS = Me.CCon.ObtenerElPrimerArticulo
        ' A CODMTX_ starting with Cons.EsLiquidacionDeCERDO selects 5/9/1; any other prefix
        ' selects 105/103/100.
        If art.CODMTX_.StartsWith(Cons.EsLiquidacionDeCERDO) Then
            codLiquidacion = 5
            codRolEmisor = 9
            codRolReceptor = 1
        Else
            codLiquidacion = 105
            codRolEmisor = 103
            codRolReceptor = 100
        End If

        Dim codTipoComprobante As Short = 0

        codTipoComprobante = CCon.GetCodComAFIP

        Dim codTipoLiquidacion As Short = 0
        ' The liquidation type is the REGIVA_ of the unit record numbered by the first article's
        ' UNIDAD_; further down it decides whether head counts are sent.
        Dim voUnidades As New UNIDADES(Me.EN) With {.NUMERO_ = art.UNIDAD_}
        voUnidades.Validar()

        codTipoLiquidacion = voUnidades.REGIVA_

        Dim codMotivoConciliacion As Short = 1
        If Me.Modo = ModosCAE.TEST Then codMotivoConciliacion = 1

        Dim _Cab As MOVCONTABLES = Me.CCon.Cab
        Dim com As COMPROBANTES = CCon.Com
        Dim Cta As CUENTAS = Me.CCon.Cta
        Dim vo_DETMOVCONTABLES As New DETMOVCONTABLES(Me.EN)

        Dim requestLiq As New WSLSP.GenerarLiquidacionSolicitud

        ' Everything in this Try, including the exception thrown at its end, passes through the
        ' Catch, which logs one more line and rethrows.
        Try
            'parte 1: Codigo de Operación
            requestLiq.codOperacion = codLiquidacion

            'parte 2: Guia
            Dim guias() As WSLSP.GuiaSolicitud
            ' ReDim Preserve on an unassigned array creates a one-element array; it is attached to
            ' the request before being filled, and the filled element is what gets serialized.
            ReDim Preserve guias(0)
            guias(0) = New WSLSP.GuiaSolicitud
            requestLiq.guia = guias
            ' The guide number is the header's accounting entry ASIENT_.
            guias(0).nroGuia = _Cab.ASIENT_.ToString

            'parte 3: Dtes
            Dim Dtes() As WSLSP.DTESolicitud
            ReDim Preserve Dtes(0)
            Dtes(0) = New WSLSP.DTESolicitud
            requestLiq.dte = Dtes
            ' The DTE number is the header's OBSERV_ text, and the account's TEXTO2_ is sent as
            ' RENSPA here and again for the operator.
            Dtes(0).nroDTE = _Cab.OBSERV_
            Dtes(0).nroRenspa = Cta.TEXTO2_

            'parte 4: Gastos
            If Math.Round(_Cab.DESCUE_, 3) > 0 Then
                'solo capturamos el primer gasto
                Dim gastos() As WSLSP.GastoSolicitud
                ' A gasto is sent only when DESCUE_ rounded to three decimals is positive: 0.0004
                ' rounds to 0 and sends none, while 12.3456 sends 12.346 with code 16 at the
                ' header's ALICU1_ rate.
                ReDim Preserve gastos(0)
                gastos(0) = New WSLSP.GastoSolicitud
                requestLiq.gasto = gastos
                gastos(0).alicuotaIVA = _Cab.ALICU1_
                gastos(0).alicuotaIVASpecified = True

                gastos(0).codGasto = 16 'Otros gastos
                gastos(0).importe = Math.Round(_Cab.DESCUE_, 3)
                ' Of the gasto fields, only importe and alicuotaIVA are flagged Specified, so
                ' alicuota and baseImponible are left out of the serialized request.
                gastos(0).alicuotaSpecified = False
                gastos(0).baseImponibleSpecified = False
                gastos(0).importeSpecified = True
            End If

            'parte 5: DatosLiquidacion
            Dim datosLiq As New WSLSP.DatosLiquidacionSolicitud
            requestLiq.datosLiquidacion = datosLiq
            datosLiq.codMotivo = codMotivoConciliacion
            ' Comprobante, operation and reception dates all take FECHA_, while fechaFaena takes
            ' FECVEN_.
            datosLiq.fechaComprobante = _Cab.FECHA_
            datosLiq.fechaOperacion = _Cab.FECHA_
            datosLiq.fechaRecepcionSpecified = True
            datosLiq.fechaRecepcion = _Cab.FECHA_
            datosLiq.fechaFaenaSpecified = True
            datosLiq.fechaFaena = _Cab.FECVEN_

            'parte 6: Emisor
            Dim emisor As New WSLSP.EmisorSolicitud
            requestLiq.emisor = emisor
            emisor.codCaracter = codRolEmisor
            emisor.tipoComprobante = codTipoComprobante
            emisor.puntoVenta = CCon.PtoVta
            emisor.nroComprobante = CCon.Numero
            emisor.nroRUCASpecified = True
            ' In production a zero NroRUCA throws before anything is sent, and the Catch logs it;
            ' in any other mode the fixed value 1011 is sent.
            If Me.Modo = ModosCAE.PRD Then
                emisor.nroRUCA = Me.NroRUCA
                If emisor.nroRUCA = 0 Then
                    Throw New Exception("Está queriendo emitir un comprobante en MODO PRODUCCIÓN, en ese entorno se requiere un NRO de RUCA válido para ingresar en el CAE.")
                End If
            Else
                emisor.nroRUCA = 1011
            End If

            'parte 7: Receptor
            Dim Receptor As New WSLSP.ReceptorSolicitud
            requestLiq.receptor = Receptor
            Receptor.codCaracter = codRolReceptor

            Dim Operador As New WSLSP.ReceptorOperadorSolicitud
            Receptor.operador = Operador
            With Operador
                ' Val reads the leading numeric part of the CUIT once Cons.Guion is removed, so an
                ' empty CUIT yields 0; CLng then turns the Double into the Long the proxy expects.
                .cuit = CLng(Val(Cta.CUIT_.Replace(Cons.Guion, Cons.Vacio)))
                .nroRenspa = Cta.TEXTO2_
            End With

            ' In TEST mode only the operator CUIT is replaced with a fixed value; the RENSPA stays
            ' the account's.
            If Me.Modo = ModosCAE.TEST Then
                Operador.cuit = 30160000011
            End If

            If Me.ConDebug Then
                AppendStrFile(ArchLog, Now.ToString & " Enviando CAE de Comprobante: " & _Cab.COMPRO_ & Cons.Guion & _Cab.NROCOM_ & Cons.VbCrLf, 512)
                RaiseEvent HayAviso(Cons.S001, "Enviando CAE de Comprobante: " & _Cab.COMPRO_ & Cons.Guion & _Cab.NROCOM_)
            End If

            'Item Detalle Liquidacion
            Dim items() As WSLSP.ItemDetalleLiquidacionSolicitud

            Dim daSist As New Sistema(Me.EN)
            ' Each row returned for this ASIENT_ becomes one item, with no filtering; an empty
            ' table leaves items Nothing and the request goes without detail.
            vo_DETMOVCONTABLES.dt = daSist.GetProductosLiquidados(_Cab.ASIENT_)
            Dim i As Integer = 0

            For Each Reg As DataRow In vo_DETMOVCONTABLES.dt.Rows
                ReDim Preserve items(i)

                items(i) = New WSLSP.ItemDetalleLiquidacionSolicitud
                items(i).tipoLiquidacion = codTipoLiquidacion

                'porcino a peso por cabezaSpecified
                If codTipoLiquidacion <> 1 Then
                    'cantidad cabezas
                    items(i).cantidadCabezasSpecified = True
                    ' Head counts are sent for every liquidation type except 1; for type 1
                    ' cantidadCabezasSpecified keeps its default False and the element is omitted.
                    items(i).cantidadCabezas = NNInt32(Reg(Cons.Cabezas))
                End If
                items(i).codCorteSpecified = False
                items(i).alicuotaIVA = NNDecimal(Reg(Cons.Alicuota))
                items(i).alicuotaIVASpecified = True
                items(i).cantidad = NNInt32(Reg(Cons.Cantidad))
                items(i).cuitClienteSpecified = False
                items(i).nroTropaSpecified = True
                items(i).nroTropa = 1
                items(i).precioRecuperoSpecified = False
                ' Math.Round on a Decimal rounds midpoints to even, so a PrecioUNIT of 1.2345 is
                ' sent as 1.234 and 102.45678 as 102.457.
                items(i).precioUnitario = Math.Round(NNDecimal(Reg(Cons.PrecioUNIT)), 3)
                ' CodMVT is read as text and converted with CLng; an empty or non-numeric value
                ' throws and aborts the send through the Catch.
                items(i).codCategoria = CLng(NNString(Reg(Cons.CodMVT)))
                items(i).raza = New WSLSP.Raza With {.codRaza = NNInt16(Reg(Cons.CodCorte))}

                i += 1
            Next
            ' Attached only after the loop because each ReDim Preserve replaces the array with a
            ' new one; attaching it earlier would leave the request holding an older, shorter
            ' array.
            requestLiq.itemDetalleLiquidacion = items

            'parte 9: Tributos
            Dim tributos() As WSLSP.TributoSolicitud
            Dim k As Integer = 0

            ' Tributos are packed without gaps: with RETDGR_ and RETGAN_ both nonzero the array
            ' holds code 5 then code 3, with only RETGAN_ it holds one code 3 entry at index 0,
            ' and with neither, tributo stays unset.
            If _Cab.RETDGR_ <> 0 Then
                ReDim Preserve tributos(k)

                tributos(k) = New WSLSP.TributoSolicitud
                ' Reassigned after every resize for the same reason as items: ReDim Preserve
                ' allocates a new array.
                requestLiq.tributo = tributos

                If art.CODMTX_.StartsWith(Cons.EsLiquidacionDeCERDO) Then
                    tributos(k).codTributo = 5
                Else
                    tributos(k).codTributo = 5
                End If
                ' Tax amounts are rounded to two decimals, while prices and gastos keep three.
                tributos(k).importe = Math.Round(_Cab.RETDGR_, 2)
                tributos(k).importeSpecified = True
                tributos(k).baseImponibleSpecified = False
                tributos(k).alicuotaSpecified = False

                k += 1
            End If

            If _Cab.RETGAN_ <> 0 Then
                ReDim Preserve tributos(k)

                tributos(k) = New WSLSP.TributoSolicitud
                requestLiq.tributo = tributos

                If art.CODMTX_.StartsWith(Cons.EsLiquidacionDeCERDO) Then
                    tributos(k).codTributo = 3
                Else
                    tributos(k).codTributo = 3
                End If
                tributos(k).importe = Math.Round(_Cab.RETGAN_, 2)
                tributos(k).importeSpecified = True
                tributos(k).baseImponibleSpecified = False
                tributos(k).alicuotaSpecified = False

                k += 1
            End If

            ' The callback is stored on the static ServicePointManager, so from here on it governs
            ' certificate checks for every HTTPS connection in the process, not only this call.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            ' Timeout is in milliseconds: 5 * 60 * 1000 = 300000, five minutes.
            svcLSP.Timeout = 5 * 60 * 1000

            ' The request XML file in LOCAL_PATH is overwritten on each debug or SoloXML run; with
            ' SoloXML the method returns here, so no service call is made and the header's CAE
            ' fields keep their values.
            If Me.ConDebug Or SoloXML Then
                File.WriteAllText(LOCAL_PATH & "LSP_GeneraXML.xml", ReturnSerializedXML(requestLiq))
                If SoloXML Then Return True
            End If

            ' Transport or SOAP errors raised by this call go straight to the Catch, with NROCAE_
            ' unchanged.
            Dim ResponseLiq As WSLSP.LiquidacionDetalleRespuesta = svcLSP.generarLiquidacion(Auth, requestLiq)

            If Me.ConDebug Then File.WriteAllText(LOCAL_PATH & "LSP_RespuestaXML.xml", ReturnSerializedXML(ResponseLiq))

            ' Success is recognized only by a cabecera whose caeSpecified is set; the caller then
            ' gets Modificar's result instead of an exception.
            If ResponseLiq.cabecera IsNot Nothing AndAlso ResponseLiq.cabecera.caeSpecified Then
                Me.CCon.Cab.NROCAE_ = ResponseLiq.cabecera.cae.ToString
                Me.CCon.Cab.FECCAE_ = ResponseLiq.cabecera.fechaVencimientoCae
                Me.CCon.Cab.CAE_ID_ = NNInt32(ResponseLiq.cabecera.nroCodigoBarras)

                If Me.ConDebug Then AppendStrFile(ArchLog, Now.ToString & " Modificando CAE a BBDD de Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " CAE:" & Me.CCon.Cab.NROCAE_ & Cons.VbCrLf, 512)

                Return Me.CCon.Cab.Modificar()
            Else

                CCon.Cab.NROCAE_ = Cons.Vacio
                ' Errors are walked only when the first one has a descripcion; each raises
                ' HayError with its codigo.
                If ResponseLiq.errores IsNot Nothing AndAlso ResponseLiq.errores.Length > 0 AndAlso ResponseLiq.errores(0).descripcion IsNot Nothing Then
                    For Each da As WSLSP.CodigoDescripcion In ResponseLiq.errores
                        ' Error texts are appended to NROCAE_ so the exception message carries
                        ' them. NROCAE_ is cleared just above, so only the current texts are
                        ' collected.
                        CCon.Cab.NROCAE_ = CCon.Cab.NROCAE_ & Cons.IntEnt & da.codigo & Cons.IntPar & da.descripcion & Cons.VbCrLf
                        RaiseEvent HayError(da.codigo, da.codigo & Cons.Guion & da.descripcion)
                    Next
                End If
            End If

            ' Reached after any response without a CAE; the log line and the exception message end
            ' with NROCAE_, which holds the gathered error texts or is empty.
            AppendStrFile(ArchLog, Now.ToString & "ATENCION NO SE PUDO CONFIRMAR LA OPERACION DE Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " Orden:" & CCon.Cab.NROCAE_ & Cons.VbCrLf, 512)
            Throw New Exception("ATENCION NO SE PUDO CONFIRMAR LA OPERACION DE Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " Orden:" & CCon.Cab.NROCAE_ & Cons.VbCrLf)

        Catch ex As Exception
            AppendStrFile(ArchLog, Now.ToString & "Falló el envio del CAE para el Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " -------" & ex.Message, 512)
            ' A response without a CAE is therefore logged twice, once with the ATENCION line and
            ' once with this failure line, before the exception reaches the caller.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Sends a per-cut liquidation whose codes are defaults overridden by EN.PH parameters and by
    ''' CCon.EsLiquidacionDeCERDO, with remitos in place of the guide and DTE sections. SoloXML,
    ''' success and failure behave as in WSLSP_SendCAERequestXArt.
    ''' </summary>
    Public Function WSLSP_SendCAERequest(Optional ByVal SoloXML As Boolean = False) As Boolean
        'Genera Liquidación Sin Producto AFIP
        'Esta función envía los datos de una liquidacion a traves del Nuevo WS de Liquidacion de AFIP
        Dim svcLSP As New WSLSP.LspService With {.Url = Me.UrlService}
        Dim Auth As New WSLSP.Auth With {.cuit = Me.CUIT, .token = StrTokenAut, .sign = StrSignAut}
        Dim codLiquidacion As Short = 180

        'Codigo tipo Liquidacion

        Dim codTipoLiquidacion As Short = 6 'Porcino Integro
        ' When EN.PH.Setear finds the parameter, its NUMER1_ replaces the default type 6.
        If EN.PH.Setear(Cons.CodPorcinoIntegro) Then codTipoLiquidacion = NNInt16(EN.PH.NUMER1_)

        Dim codRolEmisor As Short = 5
        Dim codRolReceptor As Short = 3
        Dim codUnidadMedidaCabezas As Short = 7
        Dim codUnidadMedidaPeso As Short = 4

        ' The category defaults to 510208 and may be replaced from Cons.PGenRel; for a pork
        ' liquidation it is reset to 52030302 and may be replaced from Cons.CpraAnimales, so the
        ' PGenRel value never reaches a pork request.
        Dim CodMVT As Long = 510208 'Cerdo Compra Asimilado
        If EN.PH.Setear(Cons.PGenRel) Then CodMVT = NNInt64(EN.PH.NUMER1_) : NNInt16(EN.PH.NUMER2_)

        ' A pork liquidation changes the receptor code to 103 and the two unit codes to 106 and
        ' 102.
        If Me.CCon.EsLiquidacionDeCERDO Then
            codRolReceptor = 103
            codUnidadMedidaCabezas = 106
            codUnidadMedidaPeso = 102
            CodMVT = 52030302
            If EN.PH.Setear(Cons.CpraAnimales) Then CodMVT = NNInt64(EN.PH.NUMER1_) : NNInt16(EN.PH.NUMER2_)
        End If

        ' The plant number is 1970 in every mode except TEST, where it is 1.
        Dim NroPlanta As Short = 1970 'Planta del frigorífico
        If Modo = ModosCAE.TEST Then
            NroPlanta = 1
        End If

        Dim _Cab As MOVCONTABLES = Me.CCon.Cab
        Dim com As COMPROBANTES = CCon.Com
        Dim Cta As CUENTAS = Me.CCon.Cta
        Dim Iva As New TBL_COMPRO_IVA(Me.EN)
        Dim voPerfiles As New IDENTIFICADORES(Me.EN)
        Dim Moneda As New MONEDAS(Me.EN)
        Dim vo_DETMOVCONTABLES As New DETMOVCONTABLES(Me.EN)

        Dim requestLiq As New WSLSP.GenerarLiquidacionSolicitud

        Try
            'parte 1: Codigo de Operación
            requestLiq.codOperacion = codRolReceptor

            'parte 2: Remito
            Dim dtRemitos As DataTable = Me.CCon.ObtenerRemitosLiq

            Dim Remitos() As WSLSP.RemitoSolicitud = Nothing
            ' One remito per row of ObtenerRemitosLiq, numbered from the Cons.Remito column; when
            ' the table is Nothing or empty, a single remito numbered Cons.CERO is sent, so the
            ' section always has at least one entry.
            If dtRemitos IsNot Nothing AndAlso dtRemitos.Rows.Count > 0 Then
                Dim c As Integer = 0
                For Each drRem As DataRow In dtRemitos.Rows
                    ReDim Preserve Remitos(c)
                    Remitos(c) = New WSLSP.RemitoSolicitud
                    With drRem
                        Remitos(c).nroRemito = NNString(drRem(Cons.Remito))
                    End With
                    c += 1
                Next
            Else
                ReDim Preserve Remitos(0)
                Remitos(0) = New WSLSP.RemitoSolicitud
                Remitos(0).nroRemito = Cons.CERO
            End If
            requestLiq.remito = Remitos

            'parte 4: Gastos
            Dim Gastos() As WSLSP.GastoSolicitud
            ' Here a gasto is always sent: with DESCUE_ 0 it carries importe 0 at the ALICU1_
            ' rate.
            ReDim Preserve Gastos(0)
            Gastos(0) = New WSLSP.GastoSolicitud
            requestLiq.gasto = Gastos
            Gastos(0).alicuotaIVA = _Cab.ALICU1_
            Gastos(0).alicuotaIVASpecified = True

            Gastos(0).codGasto = 16 'Otros gastos
            Gastos(0).importe = Math.Round(_Cab.DESCUE_, 3)
            Gastos(0).alicuotaSpecified = False
            Gastos(0).baseImponibleSpecified = False
            Gastos(0).importeSpecified = True

            'parte 5: Datos Liquidacion
            Dim datosLiq As New WSLSP.DatosLiquidacionSolicitud
            requestLiq.datosLiquidacion = datosLiq
            datosLiq.codMotivo = codRolEmisor
            datosLiq.fechaComprobante = _Cab.FECHA_
            datosLiq.fechaOperacion = _Cab.FECHA_
            ' Reception and slaughter dates are omitted; the comprobante and operation dates are
            ' both FECHA_.
            datosLiq.fechaRecepcionSpecified = False
            datosLiq.fechaFaenaSpecified = False 'No dañar

            'parte 51: Frigorifico
            Dim Frigo As New WSLSP.FrigorificoSolicitud
            ' The frigorifico CUIT is parsed from the account CUIT exactly like the operator's; in
            ' TEST mode only the operator's is replaced, so the frigorifico keeps the account's
            ' number.
            datosLiq.frigorifico = Frigo
            With Frigo
                .cuit = CLng(Val(Cta.CUIT_.Replace(Cons.Guion, Cons.Vacio)))
                .nroPlanta = NroPlanta
            End With

            'parte 6: Emisor
            Dim emisor As New WSLSP.EmisorSolicitud
            requestLiq.emisor = emisor
            emisor.codCaracter = codUnidadMedidaCabezas
            emisor.tipoComprobante = codLiquidacion
            emisor.puntoVenta = CCon.PtoVta
            emisor.nroComprobante = CCon.Numero
            emisor.nroRUCASpecified = True
            If Me.Modo = ModosCAE.PRD Then
                emisor.nroRUCA = Me.NroRUCA
                If emisor.nroRUCA = 0 Then
                    Throw New Exception("Está queriendo emitir un comprobante en MODO PRODUCCIÓN, en ese entorno se requiere un NRO de RUCA válido para ingresar en el CAE.")
                End If
            Else
                emisor.nroRUCA = 1011
            End If

            'parte 7: Receptor >> Matarife
            Dim Receptor As New WSLSP.ReceptorSolicitud
            requestLiq.receptor = Receptor
            Receptor.codCaracter = codUnidadMedidaPeso

            Dim Operador As New WSLSP.ReceptorOperadorSolicitud
            Receptor.operador = Operador
            With Operador
                .cuit = CLng(Val(Cta.CUIT_.Replace(Cons.Guion, Cons.Vacio)))
                .nroRUCASpecified = True
                ' The operator's RUCA comes from the account's NUMER2_; TEST mode replaces both
                ' the CUIT and the RUCA with fixed values.
                .nroRUCA = Cta.NUMER2_
            End With
            If Me.Modo = ModosCAE.TEST Then
                Operador.cuit = 30160000011
                Operador.nroRUCA = 1011
            End If

            If Me.ConDebug Then
                AppendStrFile(ArchLog, Now.ToString & " Enviando CAE de Comprobante: " & _Cab.COMPRO_ & Cons.Guion & _Cab.NROCOM_ & Cons.VbCrLf, 512)
                RaiseEvent HayAviso(Cons.S001, "Enviando CAE de Comprobante: " & _Cab.COMPRO_ & Cons.Guion & _Cab.NROCOM_)
            End If

            'Item Detalle Liquidacion
            Dim items() As WSLSP.ItemDetalleLiquidacionSolicitud

            Dim daSist As New Sistema(Me.EN)
            ' Rows come per cut for this ASIENT_. Only rows whose Importe rounds to a nonzero
            ' value at three decimals and whose CantidadKg is nonzero become items: a row with
            ' Importe 0.0004 or 0 kg is skipped, and i only counts items actually added.
            vo_DETMOVCONTABLES.dt = daSist.GetProductosLiquidadosXCorte(_Cab.ASIENT_)

            Dim i As Integer = 0
            For Each Reg As DataRow In vo_DETMOVCONTABLES.dt.Rows
                If Math.Round(NNDecimal(Reg(Cons.Importe)), 3) <> 0 And NNInt32(Reg(Cons.CantidadKg)) <> 0 Then
                    ReDim Preserve items(i)

                    items(i) = New WSLSP.ItemDetalleLiquidacionSolicitud
                    items(i).tipoLiquidacion = codTipoLiquidacion

                    items(i).codCorte = NNInt16(Reg(Cons.CodCorte))
                    items(i).codCorteSpecified = True
                    ' All items share the header's ALICU1_ rate, and the kilograms fill both
                    ' cantidad and cantidadPorCorte.
                    items(i).alicuotaIVA = _Cab.ALICU1_
                    items(i).alicuotaIVASpecified = True
                    items(i).cantidad = NNInt32(Reg(Cons.CantidadKg))
                    items(i).cantidadPorCorte = NNInt32(Reg(Cons.CantidadKg))
                    items(i).cantidadPorCorteSpecified = True
                    items(i).cuitClienteSpecified = False
                    items(i).cantidadCabezasSpecified = False
                    ' Head and live-weight quantities are zero and flagged unspecified, so they
                    ' are not serialized.
                    items(i).cantidadCabezas = 0
                    items(i).cantidadKgVivo = 0
                    items(i).cantidadKgVivoSpecified = False
                    items(i).nroTropaSpecified = True
                    items(i).nroTropa = 1
                    items(i).precioRecuperoSpecified = False
                    ' The unit price is the row's Importe rounded to three decimals, and every
                    ' item gets the same CodMVT category chosen above.
                    items(i).precioUnitario = Math.Round(NNDecimal(Reg(Cons.Importe)), 3)
                    items(i).codCategoria = CodMVT

                    i += 1
                End If
            Next
            requestLiq.itemDetalleLiquidacion = items

            voPerfiles.NUMERO_ = Cta.IDENTI_
            voPerfiles.Validar()

            'parte 9: Tributos
            Dim tributos() As WSLSP.TributoSolicitud
            Dim k As Integer = 0

            ' Same packing as in the article variant: code 5 for RETDGR_, then code 3 for RETGAN_,
            ' each rounded to two decimals and added only when nonzero.
            If _Cab.RETDGR_ <> 0 Then
                ReDim Preserve tributos(k)

                tributos(k) = New WSLSP.TributoSolicitud
                requestLiq.tributo = tributos

                tributos(k).codTributo = 5 'DGR
                tributos(k).importe = Math.Round(_Cab.RETDGR_, 2)
                tributos(k).importeSpecified = True
                tributos(k).baseImponibleSpecified = False
                tributos(k).alicuotaSpecified = False

                k += 1
            End If

            If _Cab.RETGAN_ <> 0 Then
                ReDim Preserve tributos(k)

                tributos(k) = New WSLSP.TributoSolicitud
                requestLiq.tributo = tributos

                tributos(k).codTributo = 3 'Ganancias
                tributos(k).importe = Math.Round(_Cab.RETGAN_, 2)
                tributos(k).importeSpecified = True
                tributos(k).baseImponibleSpecified = False
                tributos(k).alicuotaSpecified = False

                k += 1
            End If

            System.Net.ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            svcLSP.Timeout = 5 * 60 * 1000

            If Me.ConDebug Or SoloXML Then
                File.WriteAllText(LOCAL_PATH & "LSP_GeneraXML.xml", ReturnSerializedXML(requestLiq))
                If SoloXML Then Return True
            End If

            ' Cleared before the call, so after a thrown call or a response without a CAE the
            ' header no longer holds an earlier CAE, and the error texts appended below start from
            ' empty.
            CCon.Cab.NROCAE_ = Cons.Vacio
            Dim ResponseLiq As WSLSP.LiquidacionDetalleRespuesta = svcLSP.generarLiquidacion(Auth, requestLiq)

            If Me.ConDebug Then File.WriteAllText(LOCAL_PATH & "LSP_RespuestaXML.xml", ReturnSerializedXML(ResponseLiq))

            ' Copies the CAE number, its expiry and the barcode number to the header, then returns
            ' Modificar's result.
            If ResponseLiq.cabecera IsNot Nothing AndAlso ResponseLiq.cabecera.caeSpecified Then
                Me.CCon.Cab.NROCAE_ = ResponseLiq.cabecera.cae.ToString
                Me.CCon.Cab.FECCAE_ = ResponseLiq.cabecera.fechaVencimientoCae
                Me.CCon.Cab.CAE_ID_ = NNInt32(ResponseLiq.cabecera.nroCodigoBarras)

                If Me.ConDebug Then AppendStrFile(ArchLog, Now.ToString & " Modificando CAE a BBDD de Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " CAE:" & Me.CCon.Cab.NROCAE_ & Cons.VbCrLf, 512)

                Return Me.CCon.Cab.Modificar()

            Else

                If ResponseLiq.errores IsNot Nothing AndAlso ResponseLiq.errores.Length > 0 AndAlso ResponseLiq.errores(0).descripcion IsNot Nothing Then
                    For Each da As WSLSP.CodigoDescripcion In ResponseLiq.errores
                        CCon.Cab.NROCAE_ = CCon.Cab.NROCAE_ & Cons.IntEnt & da.codigo & Cons.IntPar & da.descripcion & Cons.VbCrLf
                        RaiseEvent HayError(da.codigo, da.codigo & Cons.Guion & da.descripcion)
                    Next
                End If
            End If

            ' Reached after any response without a CAE; the Catch logs the exception a second time
            ' before rethrowing it.
            AppendStrFile(ArchLog, Now.ToString & "ATENCION NO SE PUDO CONFIRMAR LA OPERACION DE Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " Orden:" & CCon.Cab.NROCAE_ & Cons.VbCrLf, 512)
            Throw New Exception("ATENCION NO SE PUDO CONFIRMAR LA OPERACION DE Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " Orden:" & CCon.Cab.NROCAE_ & Cons.VbCrLf)

        Catch ex As Exception
            AppendStrFile(ArchLog, Now.ToString & "Falló el envio del CAE para el Comprobante: " & _Cab.COMPRO_ & _Cab.NROCOM_ & " -------" & ex.Message, 512)
            Throw ex
        End Try
    End Function

#End Region
End Class
End Namespace
