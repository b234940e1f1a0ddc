' Talks to the AFIP export invoicing service (WSFEXv1). One method turns a stored accounting entry
' into an authorization request and saves the CAE it gets back. The others run read-only queries
' and return their results as text. Every call builds a WSFEXv1.Service aimed at UrlService and
' signs with the shared CUIT, StrTokenAut and StrSignAut, so those must be set before any method
' here runs. Each call also installs ValidarCertificado as the certificate callback and sets a
' five-minute timeout. The query methods start from a heading message, let ConectoConsultas run,
' then append one line per result, error or event.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Xml.Serialization
Imports System.Net

Imports BE_Comprobantes
Imports SylaVel
Imports Comunes

Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security


Namespace BaseForms
Partial Public Class CAE
    Implements ICAE


#Region "Web Services AFIP"

    ''' <summary>
    ''' Builds a FEXAuthorize request from the entry whose ASIENT_ comes from CCon.Cab, sends it,
    ''' and stores the returned CAE and its expiry on that entry. Returns True in two cases: the
    ''' entry is saved after a granted CAE, or SoloXML is set and the XML files were written. An
    ''' entry that fails validation, a rejection or any exception gives False. Failures are written
    ''' to ArchLog and not thrown to the caller; rejections also raise HayError.
    ''' </summary>
    Public Function WSFEX_SendCAERequest_V1(Optional SoloXML As Boolean = False) As Boolean

        Dim wsfe As New WSFEXv1.Service With {.Url = UrlService}
        Dim wsfeAuth As New WSFEXv1.ClsFEXAuthRequest With {.Cuit = CUIT, .Token = StrTokenAut, .Sign = StrSignAut}
        Dim wsfeRqst As New WSFEXv1.ClsFEXRequest
        Dim wsfeRsp As WSFEXv1.FEXResponseAuthorize

        ' Each lookup object is filled by setting its key and calling Validar before its fields
        ' are read.
        Dim Aces As New MOVCONTABLES(EN)
        Dim Comp As New COMPROBANTES(EN)
        Dim Clie As New CUENTAS(EN)
        Dim Loca As New LOCALIDADES(EN)
        Dim Pais As New PAISES(EN)
        Dim Tcom As New TBL_COMPRO_IVA(EN)
        Dim Mone As New MONEDAS(EN)
        Dim forp As New FORPAGOS(EN)
        Dim det As New DETMOVCONTABLES(EN)
        Dim art As New ARTICULOS(EN)
        Dim Uni As New UNIDADES(EN)
        Dim permiso() As WSFEXv1.Permiso

        Try

            '----------------------
            Aces.ASIENT_ = CCon.Cab.ASIENT_
            ' If the entry does not validate, nothing is sent and the method falls through to
            ' return False.
            If Aces.Validar Then

                Comp.CODIGO_ = Aces.COMPRO_
                Comp.Validar()

                Clie.NUMINT_ = Aces.NUMTIT_
                Clie.Validar()

                ' A zero CAE_ID_ means no request Id has been assigned yet. A new one comes from
                ' EN.Gen_ID with cts.NROTRANSFEX and is saved on the entry before sending, so a
                ' later retry of the same entry sends the same Id. A generated value below 1 or a
                ' failed save aborts through the catch block.
                If Aces.CAE_ID_ = 0 Then
                    Aces.CAE_ID_ = EN.Gen_ID(cts.NROTRANSFEX, 1)
                    If Aces.CAE_ID_ < 1 Then Throw New Exception(msg.ER_ID_TRANS_CAE)
                    wsfeRqst.Id = Aces.CAE_ID_
                    If Not Aces.Modificar() Then Throw New Exception(msg.ER_GRAB_DATOS_CAE)
                Else
                    wsfeRqst.Id = Aces.CAE_ID_
                End If

                ' The service's voucher type is looked up from the internal voucher code plus the
                ' letter in the last character of NROCOM_. With no match, the request is abandoned
                ' with an exception naming both.
                Tcom.CODCOM_ = Comp.CODIGO_
                Tcom.LETRA_ = Right(Aces.NROCOM_, 1)
                If Tcom.Validar Then
                    wsfeRqst.Cbte_Tipo = Tcom.CODIGO_
                Else
                    Throw New Exception(msg.ER_BUSC_CAE_1 & Comp.CODIGO_ & msg.ER_BUSC_CAE_2 & Right(Aces.NROCOM_, 1))
                End If

                wsfeRqst.Fecha_cbte = Aces.FECHA_.ToString(fmt.YYYYMMDD)
                ' NROCOM_ is read by position: characters 1-4 are the point of sale, 5-12 the
                ' number, and the letter comes last. So "000200000015E" gives point of sale
                ' "0002", number "00000015" and letter "E".
                wsfeRqst.Punto_vta = Left(Aces.NROCOM_, 4)
                wsfeRqst.Cbte_nro = Mid(Aces.NROCOM_, 5, 8)

                If ConDebug Then WriteServiceLog(ArchLog, msg.GRABiNI_ARCHIV & Aces.COMPRO_ & " " & Aces.NROCOM_ & rtn.LOG, False)

                Dim EN_Sist As New Sistema(EN)
                ' Tipo_expo comes from Sistema.GetPrimerTipoProducto for this entry and is used
                ' again by the permit rule and the incoterms rule below.
                wsfeRqst.Tipo_expo = EN_Sist.GetPrimerTipoProducto(Aces.ASIENT_)

                ' The client's locality leads to its country, whose CODAFI_ is the destination
                ' code sent in Dst_cmp and in any permit.
                Loca.NUMERO_ = Clie.LOCALI_
                Loca.Validar()

                Pais.NUMERO_ = Loca.PAIS_
                Pais.Validar()

                ' Types 20 and 21, and type 19 when Tipo_expo is 2, are always sent without a
                ' permit. In other cases a single permit is sent only when the client's TEXTO2_
                ' holds more than one character, using that text as the permit Id. An empty or
                ' one-character TEXTO2_ counts as no permit.
                If wsfeRqst.Cbte_Tipo = 20 Or wsfeRqst.Cbte_Tipo = 21 Or (wsfeRqst.Tipo_expo = 2 And wsfeRqst.Cbte_Tipo = 19) Then
                    wsfeRqst.Permiso_existente = "N"
                Else
                    If Len(Clie.TEXTO2_) > 1 Then
                        wsfeRqst.Permiso_existente = "S"
                        ReDim Preserve permiso(0)
                        permiso(0) = New WSFEXv1.Permiso With {.Id_permiso = Clie.TEXTO2_, .Dst_merc = Pais.CODAFI_}
                        wsfeRqst.Permisos = permiso
                    Else
                        wsfeRqst.Permiso_existente = "N"
                    End If
                End If

                wsfeRqst.Dst_cmp = Pais.CODAFI_
                wsfeRqst.Cliente = Clie.NOMBRE_
                ' Hyphens are stripped from the client's CUIT before it is turned into a 64-bit
                ' number, so "30-12345678-9" becomes 30123456789.
                wsfeRqst.Cuit_pais_cliente = NNInt64(Clie.CUIT_.Replace("-", ""))
                ' Trimmed parts are joined with single spaces; an empty part still leaves its
                ' separating space.
                wsfeRqst.Domicilio_cliente = Trim(Clie.DOMICI_) & " " & Trim(Clie.BARRIO_) & " " & Trim(Loca.NOMBRE_) & " " & Trim(Pais.NOMBRE_)

                Mone.NUMERO_ = Aces.MONEDA_
                Mone.Validar()
                wsfeRqst.Moneda_Id = Mone.CODIVA_

                ' Amounts on the entry are converted by dividing by TASA_, the same rate sent as
                ' Moneda_ctz. A TOTAL_ of 150000 at a rate of 1000 gives an Imp_total of 150.00.
                wsfeRqst.Moneda_ctz = Aces.TASA_

                wsfeRqst.Imp_total = Math.Round((Aces.TOTAL_ / Aces.TASA_), 2)

                ' Payment form is sent only with type 19, and incoterms from the client's TEXTO1_
                ' only when that type also has Tipo_expo 1.
                If wsfeRqst.Cbte_Tipo = 19 Then

                    forp.NUMERO_ = Aces.FORPAG_
                    forp.Validar()
                    wsfeRqst.Forma_pago = forp.NOMBRE_


                    If wsfeRqst.Tipo_expo = 1 Then
                        wsfeRqst.Incoterms = Clie.TEXTO1_
                    End If

                End If

                wsfeRqst.Idioma_cbte = 1

                'Items

                Dim rwp As DataRow
                Dim itemsP() As WSFEXv1.Item = Nothing
                Dim cip As Integer = 0

                ' Detail lines are read by filtering the CABECER field on the entry's ASIENT_.
                ' Each row is loaded into det and becomes one item, growing the array by one each
                ' time. With no lines, itemsP stays Nothing and the request goes out without
                ' items.
                det.Consultar(det.dt, fld.CABECER & "=" & Aces.ASIENT_.ToString)
                If det.dt.Rows.Count > 0 Then

                    For Each rwp In det.dt.Rows
                        det.SetProperty(rwp)

                        ReDim Preserve itemsP(cip)
                        ' The unit price applies the line discount percentage and the currency
                        ' rate, rounded to six places. PREUNI_ 200 with DESCUE_ 10 at a rate of 4
                        ' gives 200 * 0.9 / 4 = 45. Pro_bonificacion is sent as zero since the
                        ' discount is already inside the price.
                        itemsP(cip) = New WSFEXv1.Item With
                            {
                            .Pro_codigo = det.CODART_,
                            .Pro_ds = det.DESCRI_,
                            .Pro_precio_uni = Math.Round((det.PREUNI_ * (1 - (det.DESCUE_ / 100)) / Aces.TASA_), 6),
                            .Pro_qty = Math.Round(det.CANTID_, 6),
                            .Pro_bonificacion = 0
                        }

                        ' The item total multiplies the already rounded unit price, so CANTID_ 3
                        ' in the example gives 135.00. Imp_total is computed separately from
                        ' TOTAL_, not from these item totals.
                        itemsP(cip).Pro_total_item = Math.Round(det.CANTID_ * itemsP(cip).Pro_precio_uni, 2)

                        ' The unit of measure is sent only when both the article and its unit
                        ' validate; otherwise Pro_umed is left unset.
                        art.CODIGO_ = det.CODART_
                        If art.Validar Then
                            Uni.NUMERO_ = art.UNIDAD_
                            If Uni.Validar Then
                                itemsP(cip).Pro_umed = Uni.REGIVA_
                            End If
                        End If

                        cip = cip + 1
                    Next

                End If

                wsfeRqst.Items = itemsP

                ' The callback is a process-wide ServicePointManager setting, so it applies to
                ' every later HTTPS connection in the process. The timeout is in milliseconds,
                ' which makes five minutes.
                ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
                wsfe.Timeout = 300000

                ' Debug mode or SoloXML writes the serialized request and credentials under
                ' LOCAL_PATH, overwriting the previous sample. With SoloXML the method returns
                ' True here without calling the service, though a new CAE_ID_ may already have
                ' been generated and saved above.
                If ConDebug Or SoloXML Then
                    File.WriteAllText(FuncionesComunes.LOCAL_PATH & "ultimamuestra.xml", ReturnSerializedXML(wsfeRqst))
                    File.WriteAllText(FuncionesComunes.LOCAL_PATH & "ultimamuestraauth.xml", ReturnSerializedXML(wsfeAuth))

                    If SoloXML Then
                        Return True
                    End If
                End If

                wsfeRsp = wsfe.FEXAuthorize(wsfeAuth, wsfeRqst)

                If ConDebug Then
                    File.WriteAllText(FuncionesComunes.LOCAL_PATH & "ultimarespuesta.xml", ReturnSerializedXML(wsfeRsp))
                End If

                ' A present FEXResultAuth counts as success: the CAE and its expiry are copied
                ' onto the entry, and the result of saving it becomes the return value.
                ' Observations are logged even when debug is off.
                If wsfeRsp.FEXResultAuth IsNot Nothing Then

                    Aces.NROCAE_ = wsfeRsp.FEXResultAuth.Cae
                    ' Fch_venc_Cae is read as yyyymmdd: characters 1-4 give the year, 5-6 the
                    ' month and the last two the day.
                    Aces.FECCAE_ = New Date(NNInt32(Val(Left(wsfeRsp.FEXResultAuth.Fch_venc_Cae, 4))), NNInt32(Val(Mid(wsfeRsp.FEXResultAuth.Fch_venc_Cae, 5, 2))), NNInt32(Val(Right(wsfeRsp.FEXResultAuth.Fch_venc_Cae, 2))))

                    If ConDebug Then WriteServiceLog(ArchLog, msg.RSPTA_CAE_AFIP1 & Aces.COMPRO_ & Aces.NROCOM_ & msg.RSPTA_CAE_AFIP2 & Aces.NROCAE_ & rtn.LOG, False)

                    If wsfeRsp.FEXResultAuth.Motivos_Obs IsNot Nothing Then
                        WriteServiceLog(ArchLog, "   " & Aces.COMPRO_ & Aces.NROCOM_ & msg.RSPTA_CAE_AFIP_NOOK & wsfeRsp.FEXResultAuth.Motivos_Obs & rtn.LOG, False)
                    End If

                    Return Aces.Modificar

                Else
                    ' Without a result, NROCAE_ becomes "N/A" followed by any error and event
                    ' codes with their messages, each also raised through HayError. This text goes
                    ' to the log, and the method returns False without saving the entry here.
                    Aces.NROCAE_ = "N/A"

                    If wsfeRsp.FEXErr IsNot Nothing Then
                        Aces.NROCAE_ = Aces.NROCAE_ & vbCrLf & " - cod. " & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
                        RaiseEvent HayError(wsfeRsp.FEXErr.ErrCode.ToString, msg.ERR_NUM & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg)
                    End If

                    If wsfeRsp.FEXEvents IsNot Nothing Then
                        Aces.NROCAE_ = Aces.NROCAE_ & vbCrLf & " - cod. " & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
                        RaiseEvent HayError(wsfeRsp.FEXEvents.EventCode.ToString, msg.EVT_NUM & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg)
                    End If

                    WriteServiceLog(ArchLog, msg.SNO_OBT_CAE1 & Aces.COMPRO_ & Aces.NROCOM_ & msg.SNO_OBT_CAE2 & Aces.NROCAE_ & rtn.LOG, False)
                End If
            End If

        Catch ex As Exception
            ' Any exception ends in False after being logged with the voucher code and number.
            ' This includes the ones thrown above for Id, save or voucher-type failures.
            WriteServiceLog(ArchLog, msg.ER_PF_ENV_CAE & Aces.COMPRO_ & Aces.NROCOM_ & " - " & ex.Message, False)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Asks the service for the last voucher number and date of each point-of-sale and voucher-type
    ''' row from ObtenerComprobantesConCAE, and returns all answers as one text.
    ''' </summary>
    Public Function WSFEX_ConsultaUltimo() As String

        Dim rtaS As String
        Dim rtaOk As String
        Dim wsfe As New WSFEXv1.Service
        Dim wsfeRsp As WSFEXv1.FEXResponseLast_CMP
        Dim wsfeRst As WSFEXv1.ClsFEX_LastCMP
        Dim pv, Tc As Integer
        Dim rwp As DataRow


        Try
            rtaOk = msg.OK_UC_CMP_ENV_1 'Resultado ok de consultar ultimo comprobante creado y enviado por el servicio:
            rtaS = rtaOk

            ConectoConsultas(rtaS)

            wsfe.Url = UrlService
            wsfeRst = New WSFEXv1.ClsFEX_LastCMP
            wsfeRst.Token = StrTokenAut
            wsfeRst.Sign = StrSignAut
            wsfeRst.Cuit = CUIT

            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            wsfe.Timeout = 300000

            'trae punto de venta segun configuracion
            Dim dt As DataTable = ObtenerComprobantesConCAE(0, 1, msg.SERV_WSFEX)

            For Each rwp In dt.Rows
                pv = NNInt32(rwp(fld.NUMERO_))
                Tc = NNInt32(rwp(fld.CODIGO_))
                wsfeRst.Cbte_Tipo = Tc
                wsfeRst.Pto_venta = pv

                ' The result is read, when present, before FEXErr is checked. An exception on any
                ' row replaces all text gathered so far with only the exception message.
                wsfeRsp = wsfe.FEXGetLast_CMP(wsfeRst)

                If wsfeRsp.FEXResult_LastCMP IsNot Nothing Then
                    rtaS = rtaS & NNString(rwp(fld.DESCRI_)) & " n°: " & wsfeRsp.FEXResult_LastCMP.Cbte_nro.ToString & " el día: " & wsfeRsp.FEXResult_LastCMP.Cbte_fecha & rtn.LOG
                End If
                If wsfeRsp.FEXErr IsNot Nothing Then
                    rtaS = rtaS & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
                End If

                If wsfeRsp.FEXEvents IsNot Nothing Then
                    rtaS = rtaS & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
                End If

                ' In WSFE mode each row is queried a second time with point of sale 1, and the
                ' answer is labelled with the row's DESCRIP and DESCRI_ fields. The next row sets
                ' Pto_venta again before it is reused.
                If Modo = ModosCAE.WSFE Then
                    wsfeRst.Pto_venta = 1
                    wsfeRsp = wsfe.FEXGetLast_CMP(wsfeRst)
                    If wsfeRsp.FEXResult_LastCMP IsNot Nothing Then
                        rtaS = rtaS & NNString(rwp(fld.DESCRIP)) & ": " & NNString(rwp(fld.DESCRI_)) & msg.OK_UC_CMP_ENV_2 & wsfeRsp.FEXResult_LastCMP.Cbte_nro.ToString & rtn.LOG
                    End If
                    If wsfeRsp.FEXErr IsNot Nothing Then
                        rtaS = rtaS & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
                    End If

                    If wsfeRsp.FEXEvents IsNot Nothing Then
                        rtaS = rtaS & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
                    End If

                End If

            Next

            WSFEX_ConsultaUltimo = rtaS

        Catch ex As Exception
            WSFEX_ConsultaUltimo = ex.Message
        End Try

    End Function

    ''' <summary>
    ''' Lists every voucher type the service reports, one line each with its Id, description and
    ''' valid-until value, followed by any error and event.
    ''' </summary>
    Public Function WSFEX_ConsultaTiposCpbtes() As String

        Dim rtaS As String
        Dim rtaOk As String
        Dim wsfe As New WSFEXv1.Service
        Dim wsfeRst As WSFEXv1.ClsFEXAuthRequest
        Dim wsfeRsp As WSFEXv1.FEXResponse_Cbte_Tipo
        Try
            rtaOk = msg.OK_CONS_TIPOS_CPBTE 'Resultado ok de consultar tipos de comprobantes ante el servicio:
            rtaS = rtaOk

            ConectoConsultas(rtaS)

            wsfe.Url = UrlService
            wsfeRst = New WSFEXv1.ClsFEXAuthRequest
            wsfeRst.Token = StrTokenAut
            wsfeRst.Sign = StrSignAut
            wsfeRst.Cuit = CUIT

            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            wsfe.Timeout = 300000


            wsfeRsp = wsfe.FEXGetPARAM_Cbte_Tipo(wsfeRst)

            If wsfeRsp.FEXResultGet IsNot Nothing Then
                For Each o As WSFEXv1.ClsFEXResponse_Cbte_Tipo In wsfeRsp.FEXResultGet
                    rtaS = rtaS & o.Cbte_Id.ToString & msg.OK_TIPO_CPBTE & o.Cbte_Ds & msg.OK_TIPO_CPBTE_VIG & o.Cbte_vig_hasta & rtn.LOG
                Next
            End If

            If wsfeRsp.FEXErr IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
            End If

            If wsfeRsp.FEXEvents IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
            End If

        Catch ex As Exception
            ' Only the exception message is returned, replacing the heading and any lines already
            ' gathered.
            rtaS = ex.Message
        End Try

        WSFEX_ConsultaTiposCpbtes = rtaS

    End Function

    ''' <summary>
    ''' Lists destination countries by code and description; null entries in the result are skipped.
    ''' </summary>
    Public Function WSFEX_ConsultaPaises() As String

        Dim rtaS As String
        Dim rtaOk As String
        Dim wsfe As New WSFEXv1.Service
        Dim wsfeRst As WSFEXv1.ClsFEXAuthRequest
        Dim wsfeRsp As WSFEXv1.FEXResponse_DST_pais

        Try
            rtaOk = msg.OK_CONS_PAIS 'Resultado ok de consultar países ante el servicio:
            rtaS = rtaOk

            ConectoConsultas(rtaS)

            wsfe.Url = UrlService
            wsfeRst = New WSFEXv1.ClsFEXAuthRequest
            wsfeRst.Token = StrTokenAut
            wsfeRst.Sign = StrSignAut
            wsfeRst.Cuit = CUIT

            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            wsfe.Timeout = 300000

            wsfeRsp = wsfe.FEXGetPARAM_DST_pais(wsfeRst)

            If wsfeRsp.FEXResultGet IsNot Nothing Then
                For Each o As WSFEXv1.ClsFEXResponse_DST_pais In wsfeRsp.FEXResultGet
                    If o IsNot Nothing Then rtaS = rtaS & o.DST_Codigo & msg.OK_TIPO_CPBTE & o.DST_Ds & rtn.LOG
                Next
            End If

            If wsfeRsp.FEXErr IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
            End If

            If wsfeRsp.FEXEvents IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
            End If

        Catch ex As Exception
            rtaS = ex.Message
        End Try

        WSFEX_ConsultaPaises = rtaS

    End Function

    ''' <summary>
    ''' Lists incoterms with their Id, description and valid-until value, skipping null entries.
    ''' </summary>
    Public Function WSFEX_ConsultaIncoterms() As String

        Dim rtaS As String
        Dim rtaOk As String
        Dim wsfe As New WSFEXv1.Service
        Dim wsfeRst As WSFEXv1.ClsFEXAuthRequest
        Dim wsfeRsp As WSFEXv1.FEXResponse_Inc

        Try
            rtaOk = msg.OK_CONS_INCOT 'Resultado ok de consultar incoterms ante el servicio:
            rtaS = rtaOk

            ConectoConsultas(rtaS)

            wsfe.Url = UrlService
            wsfeRst = New WSFEXv1.ClsFEXAuthRequest
            wsfeRst.Token = StrTokenAut
            wsfeRst.Sign = StrSignAut
            wsfeRst.Cuit = CUIT

            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            wsfe.Timeout = 300000

            wsfeRsp = wsfe.FEXGetPARAM_Incoterms(wsfeRst)

            If wsfeRsp.FEXResultGet IsNot Nothing Then
                For Each o As WSFEXv1.ClsFEXResponse_Inc In wsfeRsp.FEXResultGet
                    If o IsNot Nothing Then rtaS = rtaS & o.Inc_Id & msg.OK_TIPO_CPBTE & o.Inc_Ds & msg.OK_TIPO_CPBTE_VIG_2 & o.Inc_vig_hasta & rtn.LOG
                Next
            End If

            If wsfeRsp.FEXErr IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
            End If

            If wsfeRsp.FEXEvents IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
            End If

        Catch ex As Exception
            rtaS = ex.Message
        End Try

        WSFEX_ConsultaIncoterms = rtaS

    End Function


    ''' <summary>
    ''' Fetches one authorized voucher by point of sale, number and type. Returns its date, client,
    ''' CAE, total, currency and one line per item.
    ''' </summary>
    Public Function WSFEX_ConsultaCompro(ptoVta As Short, Nro As Integer, codCom As Short) As String

        Dim rtaS As String
        Dim rtaOk As String
        Dim wsfe As New WSFEXv1.Service
        Dim wsfeRsp As WSFEXv1.FEXGetCMPResponse
        Dim wsfeRst As WSFEXv1.ClsFEXAuthRequest
        Dim wsfeCJ As WSFEXv1.ClsFEXGetCMP

        Try
            ' The heading names the requested voucher, so codCom 19, ptoVta 2 and Nro 15 show as
            ' type 19 with "2-15".
            rtaOk = msg.OK_CONS_CMP & codCom.ToString & msg.OK_CONS_CMP_NRO & ptoVta.ToString & "-" & Nro.ToString & rtn.LOG
            rtaS = rtaOk

            ConectoConsultas(rtaS)

            wsfe.Url = UrlService
            wsfeRst = New WSFEXv1.ClsFEXAuthRequest
            wsfeRst.Token = StrTokenAut
            wsfeRst.Sign = StrSignAut
            wsfeRst.Cuit = CUIT

            ServicePointManager.ServerCertificateValidationCallback = AddressOf ValidarCertificado
            wsfe.Timeout = 300000

            wsfeCJ = New WSFEXv1.ClsFEXGetCMP
            wsfeCJ.Cbte_nro = Nro
            wsfeCJ.Cbte_tipo = codCom
            wsfeCJ.Punto_vta = ptoVta

            wsfeRsp = wsfe.FEXGetCMP(wsfeRst, wsfeCJ)

            ' A service error is appended before the voucher data and events after it, so one
            ' answer can show data and messages together.
            If wsfeRsp.FEXErr IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXErr.ErrCode.ToString & " - " & wsfeRsp.FEXErr.ErrMsg & rtn.LOG
            End If

            Dim wsfeR As WSFEXv1.ClsFEXGetCMPR = wsfeRsp.FEXResultGet

            If wsfeR IsNot Nothing Then
                rtaS = rtaS & msg.OK_CONS_CMP_FECHA & wsfeR.Fecha_cbte & rtn.LOG
                rtaS = rtaS & msg.OK_CONS_CMP_CLIENTE & wsfeR.Cliente & rtn.LOG
                rtaS = rtaS & msg.OK_CONS_CMP_CAE & wsfeR.Cae & rtn.LOG
                rtaS = rtaS & msg.OK_CONS_CMP_TOTAL & wsfeR.Imp_total.ToString & rtn.LOG
                rtaS = rtaS & msg.OK_CONS_CMP_MONEDA & wsfeR.Moneda_Id & rtn.LOG
                If wsfeR.Items IsNot Nothing Then
                    For Each it As WSFEXv1.Item In wsfeR.Items
                        ' Item lines are indented by three spaces and end with vbCrLf rather than
                        ' rtn.LOG.
                        rtaS = rtaS & "   " & it.Pro_qty.ToString & " - " & it.Pro_codigo & " - " & it.Pro_ds & " - " & it.Pro_precio_uni & " - " & it.Pro_total_item.ToString & vbCrLf
                    Next
                End If
            End If
            wsfeR = Nothing

            If wsfeRsp.FEXEvents IsNot Nothing Then
                rtaS = rtaS & wsfeRsp.FEXEvents.EventCode.ToString & " - " & wsfeRsp.FEXEvents.EventMsg & rtn.LOG
            End If

            WSFEX_ConsultaCompro = rtaS

        Catch ex As Exception
            WSFEX_ConsultaCompro = ex.Message
        End Try

    End Function


#End Region

End Class
End Namespace
