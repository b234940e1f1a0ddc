Imports BE_Comprobantes
Imports BaseForms.WSFEv1
Imports System.Xml.Serialization
Imports System.Math
Imports Comunes.FuncionesComunes
Imports System.Threading
Imports SylaVel
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports HasarLibreriaFiscal3561
Imports ControladorFiscal3561WebService
Imports Newtonsoft.Json

Namespace BaseForms
Partial Public Class CAE
    Implements ICAE

#Region "WSEFV1"

    ''' <summary>
    ''' Asks WSFEv1 for comprobante Numero of type CodCom at PtoVta and copies its authorization
    ''' code and expiry into Mov. It returns True only when a result comes back and its IVA matches
    ''' the movement's. Every other path returns False after logging, and raising events where the
    ''' response has them. An exception is only written to ArchLog and raises no event.
    ''' </summary>
    Public Function WSFE_TieneCAE(ByRef Mov As MOVCONTABLES, Numero As Integer, CodCom As Short, PtoVta As Integer) As Boolean Implements ICAE.WSFE_TieneCAE
        Dim ITCAE As Boolean = False
        ' The service object and credentials are built fresh on each call. Whatever StrTokenAut,
        ' StrSignAut and CUIT hold at that moment is what gets sent; nothing here requests a new
        ' token.
        Dim FEServ As New WSFEv1.Service
        FEServ.Url = UrlService
        Dim FEAuth As New FEAuthRequest
        FEAuth.Token = StrTokenAut
        FEAuth.Sign = StrSignAut
        FEAuth.Cuit = CUIT

        Dim ConsultaReq As New FECompConsultaReq
        ConsultaReq.CbteNro = Numero 'Filtro el Primero
        ConsultaReq.CbteTipo = CodCom
        ConsultaReq.PtoVta = PtoVta
        Try
            Dim CafRes As WSFEv1.FECompConsultaResponse = FEServ.FECompConsultar(FEAuth, ConsultaReq)
            If CafRes IsNot Nothing Then
                ' IVA1_ + IVA2_ is converted to Double and compared exactly with ImpIVA. For
                ' example, 21 + 10.5 gives 31.5 and matches only an ImpIVA of exactly 31.5. A
                ' result with a different IVA falls into the Else branch, which reports only the
                ' response's Errors and Events. So a mismatch with neither of them returns False
                ' silently.
                If CafRes.ResultGet IsNot Nothing AndAlso Convert.ToDouble(Mov.IVA1_ + Mov.IVA2_) = CafRes.ResultGet.ImpIVA Then
                    Mov.NROCAE_ = CafRes.ResultGet.CodAutorizacion
                    ' FchVto is read as an eight-character yyyymmdd string: the first four
                    ' characters give the year, characters five and six the month, and the last
                    ' two the day. A malformed value makes the Date constructor throw. The Catch
                    ' then logs it, and the method returns False with NROCAE_ already overwritten.
                    Mov.FECCAE_ = New Date(NNInt16(Left(CafRes.ResultGet.FchVto, 4)), NNInt16(Mid(CafRes.ResultGet.FchVto, 5, 2)), NNInt16(Right(CafRes.ResultGet.FchVto, 2)))
                    ITCAE = True
                Else
                    If CafRes.Errors IsNot Nothing Then
                        For Each Entrada As WSFEv1.Err In CafRes.Errors
                            WriteServiceLog(ArchLog, "Error: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg) & "", False)
                            RaiseEvent HayError(Entrada.Code.ToString, "Cod: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg))
                        Next
                    End If
                    ' Events are logged with the same "Error:" prefix as errors, but they are
                    ' raised as HayAviso rather than HayError.
                    If CafRes.Events IsNot Nothing Then
                        For Each Entrada As WSFEv1.Evt In CafRes.Events
                            WriteServiceLog(ArchLog, "Error: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg) & "", False)
                            RaiseEvent HayAviso(Entrada.Code.ToString, "Cod: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg))
                        Next

                    End If


                End If
            Else
                WriteServiceLog(ArchLog, "Error: No Hubo Respuesta Del Servidor", False)
            End If

        Catch ex As Exception
            WriteServiceLog(ArchLog, "Error: " & ex.Message & "", False)

        End Try
        Return ITCAE
    End Function

    ''' <summary>
    ''' Returns the last number WSFEv1 has authorized for CodCom at PtoVta. It returns -1 when the
    ''' call gives Nothing or throws before the number is read. Errors and events in the response
    ''' are logged and raised but do not change the returned number, so a non-negative value does
    ''' not prove the query had no errors.
    ''' </summary>
    Public Function WSFE_UltimoNumero(CodCom As Short, PtoVta As Integer) As Integer Implements ICAE.WSFE_UltimoNumero
        Dim ITCAE As Integer = -1
        Dim FEServ As New WSFEv1.Service
        FEServ.Url = UrlService
        Dim FEAuth As New FEAuthRequest
        FEAuth.Token = StrTokenAut
        FEAuth.Sign = StrSignAut
        FEAuth.Cuit = CUIT

        Try
            Dim CafRes As WSFEv1.FERecuperaLastCbteResponse = FEServ.FECompUltimoAutorizado(FEAuth, PtoVta, CodCom)
            If CafRes IsNot Nothing Then
                ITCAE = CafRes.CbteNro

                If ConDebug Then
                    ' Runs only in debug mode, and the cast requires CCon to be a BEComprobantes.
                    ' If the cast fails, the Catch logs the failure and raises HayError, but the
                    ' method still returns the number already stored in ITCAE.
                    RaiseEvent HayAviso("Última Factura Numero", "Última Registrada = " & CafRes.CbteNro.ToString & " - Comprobante A registrar = " & CType(CCon, BEComprobantes).NroComMostrar)
                End If
                If CafRes.Errors IsNot Nothing Then
                    For Each Entrada As WSFEv1.Err In CafRes.Errors
                        WriteServiceLog(ArchLog, "Error: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg) & "", False)
                        RaiseEvent HayError(Entrada.Code.ToString, "Cod: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg))
                    Next
                End If
                If CafRes.Events IsNot Nothing Then
                    For Each Entrada As WSFEv1.Evt In CafRes.Events
                        WriteServiceLog(ArchLog, "Error: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg) & "", False)

                        RaiseEvent HayAviso(Entrada.Code.ToString, "Cod: " & NNString(Entrada.Code) & " - " & NNString(Entrada.Msg))
                    Next
                End If
            End If
        Catch ex As Exception
            ' Unlike WSFE_TieneCAE, a failure here is also raised as HayError, with a fixed code
            ' text.
            WriteServiceLog(ArchLog, "Error: " & ex.Message & "", False)
            RaiseEvent HayError("Última Factura Numero", "Error:" & ex.Message)
        End Try
        Return ITCAE
    End Function

    ''' <summary>
    ''' Returns the currency types known to WSFEv1 as one string: the header, then Code - Msg for
    ''' each error and event, then Id - Desc for each currency. Entries are joined with no separator
    ''' between them. Any exception, including the NullReferenceException from a Nothing response,
    ''' returns only ex.Message, so a failure looks like an ordinary string to the caller.
    ''' </summary>
    Public Function WSFE_ConsultaMonedas() As String Implements ICAE.WSFE_ConsultaMonedas
        Try
            Dim ITCAE As String = "Condiciones IVA: "
            ConectoConsultas(ITCAE)
            Dim FEServ As New WSFEv1.Service
            FEServ.Url = UrlService
            Dim FEAuth As New FEAuthRequest
            FEAuth.Token = StrTokenAut
            FEAuth.Sign = StrSignAut
            FEAuth.Cuit = CUIT
            ' ServicePointManager.ServerCertificateValidationCallback is process-wide. Once it is
            ' set here, ValidarCertificado decides certificate acceptance for every later HTTPS
            ' connection in the process, not only this request.
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            ' Timeout is in milliseconds, so 300000 allows the SOAP call five minutes. After that
            ' the call throws, and the Catch turns the exception into the returned message.
            FEServ.Timeout = 300000
            Dim Res As WSFEv1.MonedaResponse = FEServ.FEParamGetTiposMonedas(FEAuth)
            If Res.Errors IsNot Nothing Then
                For Each Entrada As WSFEv1.Err In Res.Errors
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.Events IsNot Nothing Then
                For Each Entrada As WSFEv1.Evt In Res.Events
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.ResultGet IsNot Nothing Then
                For Each Entrada As WSFEv1.Moneda In Res.ResultGet
                    ITCAE &= Entrada.Id & " - " & Entrada.Desc & ""
                Next
            End If
            Return ITCAE
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same sequence as WSFE_ConsultaMonedas, for comprobante types: header, errors, events, then
    ''' Id - Desc for each type, all in one string.
    ''' </summary>
    Public Function WSFE_ConsultaTiposCbte() As String Implements ICAE.WSFE_ConsultaTiposCbte
        Try
            Dim ITCAE As String = "Tipo Comprobante: "
            ConectoConsultas(ITCAE)
            Dim FEServ As New WSFEv1.Service
            FEServ.Url = UrlService
            Dim FEAuth As New FEAuthRequest
            FEAuth.Token = StrTokenAut
            FEAuth.Sign = StrSignAut
            FEAuth.Cuit = CUIT
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            FEServ.Timeout = 300000
            Dim Res As CbteTipoResponse = FEServ.FEParamGetTiposCbte(FEAuth)
            If Res.Errors IsNot Nothing Then
                For Each Entrada As WSFEv1.Err In Res.Errors
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.Events IsNot Nothing Then
                For Each Entrada As WSFEv1.Evt In Res.Events
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.ResultGet IsNot Nothing Then
                For Each Entrada As WSFEv1.CbteTipo In Res.ResultGet
                    ITCAE &= Entrada.Id & " - " & Entrada.Desc & ""
                Next
            End If
            Return ITCAE
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same sequence for tribute types; the method name matches the one declared in ICAE.
    ''' </summary>
    Public Function WSFE_ConsultaTrubutos() As String Implements ICAE.WSFE_ConsultaTrubutos
        Try
            Dim ITCAE As String = "Tributos: "
            ConectoConsultas(ITCAE)
            Dim FEServ As New WSFEv1.Service
            FEServ.Url = UrlService
            Dim FEAuth As New FEAuthRequest
            FEAuth.Token = StrTokenAut
            FEAuth.Sign = StrSignAut
            FEAuth.Cuit = CUIT
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            FEServ.Timeout = 300000
            Dim Res As WSFEv1.FETributoResponse = FEServ.FEParamGetTiposTributos(FEAuth)
            If Res.Errors IsNot Nothing Then
                For Each Entrada As WSFEv1.Err In Res.Errors
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.Events IsNot Nothing Then
                For Each Entrada As WSFEv1.Evt In Res.Events
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.ResultGet IsNot Nothing Then
                For Each Entrada As WSFEv1.TributoTipo In Res.ResultGet
                    ITCAE &= Entrada.Id & " - " & Entrada.Desc & ""
                Next
            End If
            Return ITCAE
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Same sequence for optional data types; an exception again returns only its message.
    ''' </summary>
    Public Function WSFE_ConsultaOpcionales() As String Implements ICAE.WSFE_ConsultaOpcionales
        Try
            Dim ITCAE As String = "Opcionales: "
            ConectoConsultas(ITCAE)
            Dim FEServ As New WSFEv1.Service
            FEServ.Url = UrlService
            Dim FEAuth As New FEAuthRequest
            FEAuth.Token = StrTokenAut
            FEAuth.Sign = StrSignAut
            FEAuth.Cuit = CUIT
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            FEServ.Timeout = 300000
            Dim Res As OpcionalTipoResponse = FEServ.FEParamGetTiposOpcional(FEAuth)
            If Res.Errors IsNot Nothing Then
                For Each Entrada As WSFEv1.Err In Res.Errors
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.Events IsNot Nothing Then
                For Each Entrada As WSFEv1.Evt In Res.Events
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.ResultGet IsNot Nothing Then
                For Each Entrada As WSFEv1.OpcionalTipo In Res.ResultGet
                    ITCAE &= Entrada.Id & " - " & Entrada.Desc & ""
                Next
            End If
            Return ITCAE
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Looks up one comprobante by point of sale, number and type. It returns the comprobante's
    ''' date, document number, authorization code, IVA, net, tributes and total as labelled
    ''' fragments with no separators, after any errors and events. Unlike WSFE_TieneCAE, it writes
    ''' nothing back to a movement.
    ''' </summary>
    Public Function WSFE_ConsultaCompro(ptoVta As Short, Nro As Integer, codCom As Short) As String Implements ICAE.WSFE_ConsultaCompro
        Try
            Dim ITCAE As String = "Datos Factura: "
            ConectoConsultas(ITCAE)
            Dim FEServ As New WSFEv1.Service
            FEServ.Url = UrlService
            Dim FEAuth As New FEAuthRequest
            FEAuth.Token = StrTokenAut
            FEAuth.Sign = StrSignAut
            FEAuth.Cuit = CUIT
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            FEServ.Timeout = 300000
            Dim ConsultaReq As New FECompConsultaReq
            ConsultaReq.CbteNro = Nro
            ConsultaReq.CbteTipo = codCom
            ConsultaReq.PtoVta = ptoVta
            Dim Res As FECompConsultaResponse = FEServ.FECompConsultar(FEAuth, ConsultaReq)
            If Res.Errors IsNot Nothing Then
                For Each Entrada As WSFEv1.Err In Res.Errors
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.Events IsNot Nothing Then
                For Each Entrada As WSFEv1.Evt In Res.Events
                    ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                Next
            End If
            If Res.ResultGet IsNot Nothing Then
                ITCAE &= "Fecha: " & Res.ResultGet.CbteFch & ""
                ITCAE &= "Documento: " & Res.ResultGet.DocNro.ToString & ""
                ITCAE &= "Autorizacion: " & Res.ResultGet.CodAutorizacion & ""
                ITCAE &= "IVA: " & Res.ResultGet.ImpIVA.ToString & ""
                ITCAE &= "Neto: " & Res.ResultGet.ImpNeto.ToString & ""
                ITCAE &= "Tributos: " & Res.ResultGet.ImpTrib.ToString & ""
                ITCAE &= "Total: " & Res.ResultGet.ImpTotal.ToString & ""

            End If
            Return ITCAE
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' For each row from ObtenerComprobantesConCAE(0, 1, "A"), asks WSFEv1 for the last authorized
    ''' number, using Comnumero as the type and CMPPtoVta as the point of sale, and appends CIE with
    ''' that number. A Nothing response throws at Res.CbteNro, and the whole result is replaced by
    ''' ex.Message, losing rows already appended. This method is not part of ICAE.
    ''' </summary>
    Public Function WSFE_ConsultaUltimo() As String
        Try
            Dim ITCAE As String = "Ultimo Comprobante Automatico: "
            ConectoConsultas(ITCAE)
            Dim FEServ As New WSFEv1.Service
            FEServ.Url = UrlService

            Dim FEAuth As New FEAuthRequest
            FEAuth.Token = StrTokenAut
            FEAuth.Sign = StrSignAut
            FEAuth.Cuit = CUIT
            System.Net.ServicePointManager.ServerCertificateValidationCallback = New RemoteCertificateValidationCallback(AddressOf ValidarCertificado)
            FEServ.Timeout = 300000
            Dim Resulta As DataTable = ObtenerComprobantesConCAE(0, 1, "A")
            Dim Tipo As Integer
            Dim PtoVta As Integer
            For Each Fila As DataRow In Resulta.Rows
                Tipo = NNInt32(Fila("Comnumero"))
                PtoVta = NNInt32(Fila("CMPPtoVta"))
                Dim Res As FERecuperaLastCbteResponse = FEServ.FECompUltimoAutorizado(FEAuth, PtoVta, Tipo)

                ITCAE &= NNString(Fila("CIE")) & " - Comprobante: " & Res.CbteNro.ToString & ""
                If Res.Errors IsNot Nothing Then
                    For Each Entrada As WSFEv1.Err In Res.Errors
                        ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                    Next
                End If
                If Res.Events IsNot Nothing Then
                    For Each Entrada As WSFEv1.Evt In Res.Events
                        ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                    Next
                End If
                ' In Homologacion mode, each row triggers a second query at the same point of sale
                ' with the type fixed at 1. The row's Letra only appears in the text and does not
                ' choose the type.
                If Modo = ModosCAE.Homologacion Then
                    Res = FEServ.FECompUltimoAutorizado(FEAuth, PtoVta, 1)


                    ITCAE &= NNString(Fila("CIE")) & " - Letra: " & NNString(Fila("Letra")) & " - Comprobante: " & Res.CbteNro.ToString & ""
                    If Res.Errors IsNot Nothing Then
                        For Each Entrada As WSFEv1.Err In Res.Errors
                            ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                        Next
                    End If
                    If Res.Events IsNot Nothing Then
                        For Each Entrada As WSFEv1.Evt In Res.Events
                            ITCAE &= Entrada.Code.ToString & " - " & Entrada.Msg & ""
                        Next
                    End If
                End If

            Next
            Return ITCAE
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Each call creates a new Sistema over EN and passes the three filters through unchanged. When
    ''' arguments are omitted, 0, 0 and "" reach Sistema.
    ''' </summary>
    Public Function ObtenerComprobantesConCAE(Optional PtoVta As Integer = 0, Optional Tipo As Integer = 0, Optional Letra As String = "") As DataTable
        Dim Sist As New Sistema(EN)
        Return Sist.ObtenerComprobantesConCAE(PtoVta, Tipo, Letra)
    End Function

#End Region

End Class
End Namespace
