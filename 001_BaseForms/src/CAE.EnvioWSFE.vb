Imports BE_Comprobantes
Imports SylaVel
Imports Comunes.FuncionesComunes
Imports Comunes.ListasEstaticas
Imports System.Xml.Serialization
Imports System.IO
Imports System.Net

Namespace BaseForms
    Partial Public Class CAE
        Implements BE_Comprobantes.ICAE


        ''' <summary>
        ''' Requests a CAE for the accounting entry in CCon.Cab and returns True only when the
        ''' authorization is saved, an existing CAE is found and saved, or SoloXML stops it before
        ''' sending. Every refusal, number mismatch or exception ends in False. Unlike the WSLSP
        ''' methods, no failure reaches the caller as an exception.
        ''' </summary>
        Public Function WSFE_SendCAERequest_V1(Optional ByVal SoloXML As Boolean = False) As Boolean

            Dim SERVICIO As New WSFEv1.Service With {.Url = UrlService}

            Dim auth As New WSFEv1.FEAuthRequest With {.Cuit = CUIT, .Token = StrTokenAut, .Sign = StrSignAut}

            ' One header and one detail are built. CantReg = 1 on the header must match the
            ' single-element detail array assembled before sending.
            Dim CAERequest As New WSFEv1.FECAERequest
            Dim CAECabRequest As New WSFEv1.FECAECabRequest
            Dim CAEDetrequest As New WSFEv1.FECAEDetRequest

            ' COM is loaded from the entry's ASIENT_. Each lookup after it is keyed by a field of
            ' the record before it: voucher, then account, then identifier and currency.
            Dim COM As New MOVCONTABLES(EN)
            Dim CTAQ As New COMPROBANTES(EN)
            Dim CTCta As New CUENTAS(EN)
            Dim CTIva As New TBL_COMPRO_IVA(EN)
            Dim IDE As New IDENTIFICADORES(EN)
            Dim MND As New MONEDAS(EN)

            Try
                COM.ASIENT_ = CCon.Cab.ASIENT_
                ' When the entry cannot be loaded, nothing is logged or raised and the method
                ' falls through to Return False.
                If COM.Validar Then
                    CTAQ.CODIGO_ = COM.COMPRO_
                    CTAQ.Validar()
                    CTCta.NUMINT_ = COM.NUMTIT_
                    CTCta.Validar()
                    CTIva.CODCOM_ = CTAQ.CODIGO_
                    ' The letter is the last character of NROCOM_. With a value such as
                    ' "000100001234X", Left(4) gives point of sale 0001, Mid(5, 8) gives number
                    ' 00001234 and Right(1) gives X.
                    CTIva.LETRA_ = Right(COM.NROCOM_, 1)

                    CAECabRequest.CantReg = 1
                    ' The service voucher type comes from the code plus the letter. When no match
                    ' is found, the Throw is caught at the end and the method returns False.
                    If CTIva.Validar Then
                        CAECabRequest.CbteTipo = CTIva.CODIGO_
                    Else
                        Throw New Exception(Textos._Nula__Clase__ + CTAQ.CODIGO_ + Textos.__en_la_letra_ + Right(COM.NROCOM_, 1))
                    End If
                    CAECabRequest.PtoVta = Left(COM.NROCOM_, 4)

                    ' The request is sent only when the service's last number is exactly one below
                    ' CCon.Numero. For example, with Numero 1005 it proceeds only if the service
                    ' reports 1004. Any other value, including -1, takes the Else branch.
                    Dim UltimoComprobante As Integer = WSFE_UltimoNumero(CTIva.CODIGO_, CAECabRequest.PtoVta)

                    If UltimoComprobante <> -1 AndAlso UltimoComprobante = CCon.Numero - 1 Then
                        If ConDebug Then
                            WriteServiceLog(ArchLog, Textos._____Inicio_PIDO_CAE_PARA_ + COM.COMPRO_ + Textos.Texto1 + COM.NROCOM_ + Textos.Texto2, False)
                            RaiseEvent HayAviso(Textos.__Inicio_CAE, Textos._____Inicio_PIDO_CAE_PARA_ + COM.COMPRO_ + Textos.Texto1 + COM.NROCOM_)
                        End If

                        CAEDetrequest.CbteDesde = Mid(COM.NROCOM_, 5, 8)
                        CAEDetrequest.CbteHasta = Mid(COM.NROCOM_, 5, 8)
                        CAEDetrequest.CbteFch = COM.FECHA_.ToString(Textos.yyyyMMdd)

                        Dim SIS As New Sistema(EN)

                        ' A concept of 0 is raised to 1. Only concepts above 1 get the payment due
                        ' date and service dates below.
                        CAEDetrequest.Concepto = SIS.GetPrimerTipoProducto(COM.ASIENT_)
                        If CAEDetrequest.Concepto = 0 Then
                            CAEDetrequest.Concepto = 1
                        End If

                        IDE.NUMERO_ = CTCta.IDENTI_
                        IDE.Validar()
                        CAEDetrequest.DocTipo = IDE.CODIVA_
                        ' Textos.Texto1 is replaced by Textos.Texto4 before Val. Val reads digits
                        ' only up to the first non-digit character.
                        CAEDetrequest.DocNro = Val(CTCta.CUIT_.Replace(Textos.Texto1, Textos.Texto4))

                        If CAEDetrequest.Concepto > 1 Then
                            CAEDetrequest.FchVtoPago = COM.FECVEN_.ToString(Textos.yyyyMMdd)
                            CAEDetrequest.FchServDesde = COM.FECHA_.ToString(Textos.yyyyMMdd)
                            CAEDetrequest.FchServHasta = COM.FECVEN_.ToString(Textos.yyyyMMdd)
                        End If

                        ' The voucher type picks one extra block. Some types get a period of one
                        ' day at FECHA_, some a payment due date, and some a list of associated
                        ' vouchers.
                        Select Case CAECabRequest.CbteTipo
                            Case 2, 3, 7, 8, 12, 13, 52, 53
                                CAEDetrequest.PeriodoAsoc = New WSFEv1.Periodo
                                CAEDetrequest.PeriodoAsoc.FchDesde = COM.FECHA_.ToString(Textos.yyyyMMdd)
                                CAEDetrequest.PeriodoAsoc.FchHasta = COM.FECHA_.ToString(Textos.yyyyMMdd)
                            Case 201, 206, 211
                                CAEDetrequest.FchVtoPago = COM.FECVEN_.ToString(Textos.yyyyMMdd)
                            Case 202, 203, 207, 208, 212, 213
                                Dim ComprobanteAsociado As DataTable
                                ComprobanteAsociado = CCon.ObtenerContablesAplicadosAfip(CCon.Cab.ASIENT_)
                                If ComprobanteAsociado IsNot Nothing Then
                                    If ComprobanteAsociado.Rows.Count > 0 Then
                                        ' The array grows by one per row. The Cuit of each
                                        ' associated voucher is the company's own CUIT_, not the
                                        ' account's.
                                        Dim _cbtesasoc As WSFEv1.CbteAsoc() = Nothing
                                        Dim h As Integer = 0
                                        For Each R As DataRow In ComprobanteAsociado.Rows
                                            ReDim Preserve _cbtesasoc(h)
                                            _cbtesasoc(h) = New WSFEv1.CbteAsoc With {.Tipo = NNInt32(R(Textos.TIPO_COMPROBANTE)),
                                                                                      .PtoVta = NNInt32(R(Textos.CODIGO_PUNTO_DE_VENTA)),
                                                                                      .Nro = NNInt32(R(Textos.NUMERO_DE_COMPROBANTE)),
                                                                                      .CbteFch = NNDate(R(Textos.FECHA_EMISION)).ToString(Textos.yyyyMMdd),
                                                                                      .Cuit = EN.Empresa.CUIT_.Replace(Textos.Texto1, Textos.Texto4).Trim
                                                                                     }
                                            h = h + 1
                                        Next
                                        CAEDetrequest.CbtesAsoc = _cbtesasoc
                                    End If
                                End If
                        End Select

                        ' Each row of the WFSEOPC parameters adds an optional entry when the
                        ' voucher type lies in its inclusive DESDE..HASTA range. For example, a
                        ' row with 201..213 applies to type 206. If no row matches, _opc stays
                        ' Nothing and no optional list is sent.
                        Dim OpcDT As DataTable = EN.PH.GetParms(Textos.WFSEOPC)

                        If OpcDT IsNot Nothing Then
                            If OpcDT.Rows.Count > 0 Then
                                Dim _opc As WSFEv1.Opcional() = Nothing
                                Dim k As Integer = 0
                                For Each R As DataRow In OpcDT.Rows
                                    ' And evaluates both conversions on every row, even when the
                                    ' first comparison already fails.
                                    If CAECabRequest.CbteTipo >= NNInt32(R(Textos.DESDE)) And CAECabRequest.CbteTipo <= NNInt32(R(Textos.HASTA)) Then
                                        ReDim Preserve _opc(k)
                                        _opc(k) = New WSFEv1.Opcional() With {.Id = NNString(R(Textos.ID)), .Valor = NNString(R(Textos.Valor))}
                                        k = k + 1
                                    End If
                                Next

                                CAEDetrequest.Opcionales = _opc
                            End If
                        End If

                        MND.NUMERO_ = COM.MONEDA_
                        MND.Validar()
                        CAEDetrequest.MonId = MND.CODIVA_
                        ' Amounts are converted with MonCotiz. For currency Textos.PES it is 1.
                        ' Otherwise it is the entry's TASA_, so a TOTAL_ of 1000 at rate 250 is
                        ' sent as 4.
                        If MND.CODIVA_ = Textos.PES Then
                            CAEDetrequest.MonCotiz = 1
                        Else
                            CAEDetrequest.MonCotiz = COM.TASA_
                        End If

                        CAEDetrequest.ImpIVA = Math.Round((COM.IVA1_ + COM.IVA2_) / CAEDetrequest.MonCotiz, 2)
                        ' For letter Textos.B the non-taxed amount is folded into the net and
                        ' ImpTotConc is 0. For other letters it is reported separately.
                        If Right(COM.NROCOM_, 1) = Textos.B Then
                            CAEDetrequest.ImpNeto = Math.Round((COM.NETO1_ + COM.NETO2_ + COM.NOGRAB_) / CAEDetrequest.MonCotiz, 2)
                            CAEDetrequest.ImpTotConc = 0
                        Else
                            CAEDetrequest.ImpNeto = Math.Round((COM.NETO1_ + COM.NETO2_) / CAEDetrequest.MonCotiz, 2)
                            CAEDetrequest.ImpTotConc = Math.Round((COM.NOGRAB_) / CAEDetrequest.MonCotiz, 2)
                        End If

                        CAEDetrequest.ImpTrib = Math.Round((COM.RETDGR_ + COM.RETGAN_ + COM.RETIVA_) / CAEDetrequest.MonCotiz, 2)
                        CAEDetrequest.ImpTotal = Math.Round(COM.TOTAL_ / CAEDetrequest.MonCotiz, 2)

                        ' Each part is rounded on its own, so their sum can drift from the rounded
                        ' total. For example, parts adding to 4.84 against a total of 4.86 differ
                        ' by 0.02, so ImpTotal becomes 4.84. This correction runs only when TASA_
                        ' is not 1.
                        If (COM.TASA_ <> 1) And Math.Round(Math.Abs(CAEDetrequest.ImpTotal - (CAEDetrequest.ImpIVA + CAEDetrequest.ImpNeto + CAEDetrequest.ImpTrib + CAEDetrequest.ImpTotConc)), 2) > 0.01 Then
                            CAEDetrequest.ImpTotal = Math.Round(CAEDetrequest.ImpIVA + CAEDetrequest.ImpNeto + CAEDetrequest.ImpTrib + CAEDetrequest.ImpTotConc, 2)
                        End If

                        ' Rate 1 always uses index 0 and rate 2 index 1. ReDim Preserve(1) keeps
                        ' an index 0 already set.
                        If COM.IVA1_ + COM.IVA2_ <> 0 Then
                            Dim alicIva As WSFEv1.AlicIva() = Nothing
                            If COM.IVA1_ <> 0 Then
                                ReDim Preserve alicIva(0)
                                alicIva(0) = New WSFEv1.AlicIva With {.Id = CodigoAfipIva(COM.ALICU1_),
                                                                      .Importe = Math.Round(COM.IVA1_ / CAEDetrequest.MonCotiz, 2),
                                                                      .BaseImp = Math.Round(COM.NETO1_ / CAEDetrequest.MonCotiz, 2)}
                                If ConDebug Then
                                    WriteServiceLog(ArchLog, Textos.__Alica__ + COM.ALICU1_.ToString + Textos.___Id___ + alicIva(0).Id.ToString + Textos.___Imp___ + alicIva(0).Importe.ToString + Textos.___BaseImp___ + alicIva(0).BaseImp.ToString + Textos.Texto2, False)
                                End If
                            End If
                            If COM.IVA2_ <> 0 Then
                                ReDim Preserve alicIva(1)
                                alicIva(1) = New WSFEv1.AlicIva With {.Id = CodigoAfipIva(COM.ALICU2_),
                                                                      .Importe = Math.Round(COM.IVA2_ / CAEDetrequest.MonCotiz, 2),
                                                                      .BaseImp = Math.Round(COM.NETO2_ / CAEDetrequest.MonCotiz, 2)}
                                If ConDebug Then
                                    WriteServiceLog(ArchLog, Textos.__Alica__ + COM.ALICU2_.ToString + Textos.___Id___ + alicIva(1).Id.ToString + Textos.___Imp___ + alicIva(1).Importe.ToString + Textos.___BaseImp___ + alicIva(1).BaseImp.ToString + Textos.Texto2, False)
                                End If
                            End If
                            CAEDetrequest.Iva = alicIva
                        End If

                        ' Each nonzero withholding adds one tribute in the order 2, 3, 1, and p
                        ' counts the ones added. With none, tributo stays Nothing and no tribute
                        ' list is sent.
                        Dim tributo As WSFEv1.Tributo() = Nothing
                        Dim p As Integer = 0
                        If COM.RETDGR_ <> 0 Then
                            ReDim Preserve tributo(p)
                            tributo(p) = New WSFEv1.Tributo With {
                                .Id = 2,
                                .BaseImp = Math.Round(COM.DEDNET_ / CAEDetrequest.MonCotiz, 2),
                                .Importe = Math.Round(COM.RETDGR_ / CAEDetrequest.MonCotiz, 2),
                                .Alic = COM.DEDALI_}

                            ' A description is set only for voucher types above 200.
                            If CAECabRequest.CbteTipo > 200 Then
                                tributo(p).Desc = Textos.Percepci_n_de_ingresos_brutos
                            End If
                            p = p + 1
                        End If

                        If COM.RETGAN_ <> 0 Then
                            ReDim Preserve tributo(p)
                            tributo(p) = New WSFEv1.Tributo With {
                                .Id = 3,
                                .BaseImp = Math.Round(COM.DEDNE2_ / CAEDetrequest.MonCotiz, 2),
                                .Importe = Math.Round(COM.RETGAN_ / CAEDetrequest.MonCotiz, 2),
                                .Alic = COM.DEDAL2_}

                            If CAECabRequest.CbteTipo > 200 Then
                                tributo(p).Desc = Textos.Percepci_n_de_ganancias_neto
                            End If
                            p = p + 1
                        End If

                        If COM.RETIVA_ <> 0 Then
                            ReDim Preserve tributo(p)
                            tributo(p) = New WSFEv1.Tributo With {
                                .Id = 1,
                                .BaseImp = Math.Round((COM.NETO1_ + COM.NETO2_ + COM.NOGRAB_) / CAEDetrequest.MonCotiz, 2),
                                .Importe = Math.Round(COM.RETIVA_ / CAEDetrequest.MonCotiz, 2)
                            }
                            ' The rate is derived from the amounts. A base of 1000 with an amount
                            ' of 30 gives 100 / 1000 * 30 = 3.00.
                            tributo(p).Alic = Math.Round(100 / tributo(p).BaseImp * tributo(p).Importe, 2)

                            If CAECabRequest.CbteTipo > 200 Then
                                tributo(p).Desc = Textos.Percepci_n_de_IVA
                            End If
                            p = p + 1
                        End If
                        CAEDetrequest.Tributos = tributo
                        If ConDebug Then
                            WriteServiceLog(ArchLog, Textos.J34___ + COM.COMPRO_ + Textos.Texto1 + COM.NROCOM_ + Textos.__ImpIVA___ + CAEDetrequest.ImpIVA.ToString + Textos.__ImpNeto___ + CAEDetrequest.ImpNeto.ToString + Textos.__ImpTotConc___ + CAEDetrequest.ImpTotConc.ToString + Textos.__ImpTrib___ + CAEDetrequest.ImpTrib.ToString + Textos.__ImpTotal___ + CAEDetrequest.ImpTotal.ToString, False)
                        End If
                        CAERequest.FeCabReq = CAECabRequest
                        Dim r_compro As WSFEv1.FECAEDetRequest() = Nothing
                        ReDim r_compro(0)
                        r_compro(0) = CAEDetrequest
                        CAERequest.FeDetReq = r_compro

                        ' This callback is process-wide, so it also applies to every later HTTPS
                        ' call made through ServicePointManager.
                        ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
                        ' 300000 ms is five minutes.
                        SERVICIO.Timeout = 300000

                        ' With SoloXML the request and auth are written to LOCAL_PATH, and the
                        ' method returns True before the service call or any change to the entry.
                        If ConDebug Or SoloXML Then
                            File.WriteAllText(LOCAL_PATH + Textos.elReq, ReturnSerializedXML(CAERequest))
                            File.WriteAllText(LOCAL_PATH + Textos.elAuth, ReturnSerializedXML(auth))
                            If SoloXML Then Return True
                        End If

                        Dim resultado As WSFEv1.FECAEResponse = SERVICIO.FECAESolicitar(auth, CAERequest)

                        If ConDebug Then
                            File.WriteAllText(LOCAL_PATH + Textos.elFECAE, ReturnSerializedXML(resultado))
                        End If

                        ' Approval needs a header whose Resultado equals Textos.A. Only the first
                        ' detail response is read, matching the single detail sent.
                        If resultado.FeCabResp IsNot Nothing AndAlso resultado.FeCabResp.Resultado = Textos.A Then
                            COM.NROCAE_ = resultado.FeDetResp(0).CAE
                            ' The expiry string is split by position: the first 4 characters are
                            ' the year, characters 5 and 6 the month, and the last 2 the day.
                            COM.FECCAE_ = New Date(NNInt32(Val(Left(resultado.FeDetResp(0).CAEFchVto, 4))), NNInt32(Val(Mid(resultado.FeDetResp(0).CAEFchVto, 5, 2))), NNInt32(Val(Right(resultado.FeDetResp(0).CAEFchVto, 2))))
                            COM.CAE_ID_ = NNInt32(resultado.FeDetResp(0).CbteDesde)

                            RaiseEvent HayAviso(Textos.Autorizacion_CAE_Fact, Textos.Obtuve_CAE___ + COM.COMPRO_ + COM.NROCOM_ + Textos.___nro_CAE___ + COM.NROCAE_)
                            If ConDebug Then
                                WriteServiceLog(ArchLog, Textos.Obtuve_CAE___ + COM.COMPRO_ + COM.NROCOM_ + Textos.___nro_CAE___ + COM.NROCAE_ + Textos.Texto2, False)
                            End If

                            ' The entry is saved only on this path or the one at WSFE_TieneCAE
                            ' below, and Modificar's result becomes the method's result.
                            Return COM.Modificar()
                        Else
                            ' On refusal NROCAE_ is reset to Textos.A0x000, and then observations,
                            ' errors and events are appended to it in that order. Each item also
                            ' raises HayError. The entry is not saved here, so these texts stay in
                            ' memory and the method returns False.
                            COM.NROCAE_ = Textos.A0x000
                            If resultado.FeDetResp IsNot Nothing Then
                                If resultado.FeDetResp(0).Observaciones IsNot Nothing Then
                                    For Each obs As WSFEv1.Obs In resultado.FeDetResp(0).Observaciones
                                        COM.NROCAE_ = COM.NROCAE_ + Textos.Texto5 + obs.Code.ToString + Textos.Texto3 + obs.Msg + Textos.Texto2
                                        RaiseEvent HayError(obs.Code.ToString, Textos.[Error] + obs.Code.ToString + Textos.Texto3 + obs.Msg)
                                    Next
                                End If
                            End If
                            If resultado.Errors IsNot Nothing Then
                                For Each e0 As WSFEv1.Err In resultado.Errors
                                    COM.NROCAE_ = COM.NROCAE_ + Textos.Texto5 + e0.Code.ToString + Textos.Texto3 + e0.Msg + Textos.Texto2
                                    RaiseEvent HayError(e0.Code.ToString, Textos.[Error] + e0.Code.ToString + Textos.Texto3 + e0.Msg)
                                Next
                            End If
                            If resultado.Events IsNot Nothing Then
                                For Each e1 As WSFEv1.Evt In resultado.Events
                                    COM.NROCAE_ = COM.NROCAE_ + Textos.Texto5 + e1.Code.ToString + Textos.Texto3 + e1.Msg + Textos.Texto2
                                    RaiseEvent HayError(e1.Code.ToString, Textos.[Error] + e1.Code.ToString + Textos.Texto3 + e1.Msg)
                                Next
                            End If

                            WriteServiceLog(ArchLog, Textos.___Error_pidiendo_CAE_para_ + COM.COMPRO_ + COM.NROCOM_ + Textos._____Retorno___ + COM.NROCAE_ + Textos.Texto2, False)
                        End If
                    Else
                        ' Reached when the service's last number is not one below the expected
                        ' number. The mismatch is always logged and reported.
                        WriteServiceLog(ArchLog, Textos.Se_espera_el_comprob_ + CCon.Numero.ToString + Textos.__Retorno_ + UltimoComprobante.ToString + Textos.Texto2, False)
                        RaiseEvent HayAviso(Textos.___CAE_, Textos.Se_espera_el_comprob_ + CCon.Numero.ToString + Textos.__Retorno_ + UltimoComprobante.ToString)
                        ' Only when the service already holds this number or a later one is
                        ' WSFE_TieneCAE asked about it. When it returns True, the entry is saved.
                        ' A lower number simply returns False.
                        If UltimoComprobante >= CCon.Numero Then
                            If WSFE_TieneCAE(COM, CCon.Numero, CTIva.CODIGO_, CAECabRequest.PtoVta) Then
                                Return COM.Modificar()
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                ' Any exception, including the missing voucher type thrown above and service or
                ' conversion failures, is logged and raised as HayError instead of being rethrown.
                WriteServiceLog(ArchLog, Textos.__El_comprobante_ + COM.COMPRO_ + COM.NROCOM_ + Textos.__intento_aprobar_CAE___ + ex.Message, False)
                RaiseEvent HayError(Textos.Error_Codigico_CAE, Textos.__El_comprobante_ + COM.COMPRO_ + COM.NROCOM_ + Textos.__intento_aprobar_CAE___ + ex.Message)
            End Try
            Return False
        End Function
    End Class
End Namespace
