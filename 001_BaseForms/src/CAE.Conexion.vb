' Connects the CAE class to the AFIP web services: it picks endpoint URLs by mode and service,
' gets an access token using the certificate that CargoPFX loads, queries a person's registration,
' and writes a text report of the certificate and ticket. Each entry point first loads the
' certificate and then calls PidoTokenYSing. On failure, one returns Nothing and fills an error
' text, and the other throws. Modo, Servicio, UrlAuth, UrlService and objTicketRespuesta are class
' state shared by these steps, so Modo and Servicio must be set before anything that reads them,
' such as CambiaURL.
Imports BaseForms.CertificadosX509Lib
Imports BE_Comprobantes
Imports BE_Comprobantes.SylaVel
Imports Comunes.FuncionesComunes
Imports System.Management
Imports System.Net.Security
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates

Namespace BaseForms
Partial Public Class CAE
    Implements ICAE

    ''' <summary>
    ''' Returns the CUENTAS from WSPCI_ConsultarPersona, or Nothing if the certificate or token step
    ''' fails or an exception occurs. strErr is ByRef and carries the user-facing message for the
    ''' recognised exception cases.
    ''' </summary>
    Public Function ValidarInscripcionPersona(CUITPersona As Int64, ByRef strErr As String) As CUENTAS
        Try
            If Not CargoPFX() Then
                Return Nothing
            End If
            ' A run under a debugger selects the Testing URLs in CambiaURL, and a normal run
            ' selects the Produccion ones.
            If Debugger.IsAttached Then
                Modo = ModosCAE.Testing
            Else
                Modo = ModosCAE.Produccion
            End If

            ' Modo and Servicio are set before the token request so that it runs against the
            ' person-registry service in the chosen mode.
            Servicio = ServiciosCAE.PadronPersona
            'Pido token y sign
            If Not PidoTokenYSing() Then
                RaiseEvent HayError("Error ValidarInscripcionPersona", "El Token no se obtuvo y no se puede validar la inscripción. Error: " & StrTokenAut)
                Return Nothing
            End If
            Return WSPCI_ConsultarPersona(CUITPersona, strErr)
        Catch ex As Exception
            ' Known failures are recognised by a substring of the exception's English message, and
            ' each is turned into a message in strErr.
            If ex.Message.Contains("Cannot try to decrypt using a null key") Then
                strErr = "No se ha cargado un epfxCert, si lo ha cargado desde un archivo, chequie el directorio del archivo, puede estar burbuja."
            End If
            If ex.Message.Contains("The remote name could not be resolved") Then
                strErr = "No hay conexión a internet, error: 1"
            End If
            ' Only an empty strErr leads to logging and the HayError event. A strErr that the
            ' caller passed in non-empty also skips them, and Nothing is returned either way.
            If strErr = "" Then
                WriteLog(ex, "Error al conectar con el sitio de AFIP. Ver Logs")
                RaiseEvent HayError("Error ValidarInscripcionPersona", "Error al conectar con el sitio de AFIP. " & ex.Message)
                Return Nothing
            Else
                Return Nothing
            End If
        End Try
    End Function

    ''' <summary>
    ''' Sets UrlAuth and UrlService from the current Modo and Servicio. Dummy shares the Factura
    ''' endpoint. A Modo outside the two cases, or a Servicio not listed, leaves the previous URLs
    ''' unchanged.
    ''' </summary>
    Private Sub CambiaURL()
        Select Case Modo
            Case ModosCAE.Testing
                UrlAuth = "https://wsaahomo.afip.gov.ar/ws/services/LoginCms"
                Select Case Servicio
                    Case ServiciosCAE.Factura
                        UrlService = "https://wswhomo.afip.gov.ar/wsfev1/service.asmx"
                    Case ServiciosCAE.FacturaE
                        UrlService = "https://wswhomo.afip.gov.ar/wsfexv1/service.asmx"
                    Case ServiciosCAE.Dummy
                        UrlService = "https://wswhomo.afip.gov.ar/wsfev1/service.asmx"
                    Case ServiciosCAE.LiquidacionPrimariaGranos
                        UrlService = "https://fwshomo.afip.gov.ar/wsfwszamba/wsfwszambaservice.asmx"
                    Case ServiciosCAE.LiquidacionSecundariaGranos
                        UrlService = "https://fwshomo.afip.gov.ar/wsfwszamba/wsfwszambaservice.asmx"
                    Case ServiciosCAE.PadronPersona
                        UrlService = "https://awshomo.afip.gov.ar/sr-padron/webservices/personaServiceA4"
                End Select
            Case ModosCAE.Produccion
                UrlAuth = "https://wsaa.afip.gov.ar/ws/services/LoginCms"
                Select Case Servicio
                    Case ServiciosCAE.Factura
                        UrlService = "https://servicios1.afip.gov.ar/wsfev1/service.asmx"
                    Case ServiciosCAE.FacturaE
                        UrlService = "https://servicios1.afip.gov.ar/wsfexv1/service.asmx"
                    Case ServiciosCAE.Dummy
                        UrlService = "https://servicios1.afip.gov.ar/wsfev1/service.asmx"
                    Case ServiciosCAE.LiquidacionPrimariaGranos
                        UrlService = "https://fwshomo.afip.gov.ar/wsfwszamba/wsfwszambaservice.asmx"
                    Case ServiciosCAE.LiquidacionSecundariaGranos
                        UrlService = "https://fwshomo.afip.gov.ar/wsfwszamba/wsfwszambaservice.asmx"
                    Case ServiciosCAE.PadronPersona
                        UrlService = "https://soa.afip.gov.ar/sr-padron/webservices/personaServiceA4"
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Appends a diagnostic report to txt: the certificate subject, its effective and expiration
    ''' dates, the service, both URLs and the ticket's generation and expiration times. It throws if
    ''' the certificate or token step fails, and then txt keeps only what was appended before the
    ''' failure.
    ''' </summary>
    Private Sub ConectoConsultas(ByRef txt As String)

        If Not CargoPFX() Then
            Throw New Exception("no se pudo cargar el pfxCert de Retención")
        End If
        txt &= vbCrLf
        Dim certificado As X509Certificate2 = ObtieneCertificado(pfxCert, String.Empty)
        txt &= certificado.Subject & vbCrLf
        txt &= certificado.GetEffectiveDateString & vbCrLf
        txt &= certificado.GetExpirationDateString & vbCrLf
        txt &= vbCrLf
        If Not PidoTokenYSing() Then
            Throw New Exception("No se pudo obtener el Token para Consultar Comprobantes, erro: " & StrSignAut)
        End If
        txt &= vbCrLf
        txt &= "Servicio:" & Servicio.ToString & vbCrLf
        txt &= "UrlAuth:" & UrlAuth & vbCrLf
        txt &= "UrlService:" & UrlService & vbCrLf
        txt &= "GenerationTime:" & objTicketRespuesta.GenerationTime & vbCrLf
        txt &= "ExpirationTime:" & objTicketRespuesta.ExpirationTime & vbCrLf
        txt &= vbCrLf
    End Sub

    ''' <summary>
    ''' Has the shape of a TLS certificate validation callback. It accepts a server certificate only
    ''' when SslPolicyErrors is None, so any policy error rejects the connection.
    ''' </summary>
    Private Shared Function ValidarCertificado(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function

End Class
End Namespace
