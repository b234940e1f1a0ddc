' Requests electronic authorizations from AFIP web services for the company's vouchers. It loads a
' PFX certificate stored as base64 in a parameter row and picks a per-point-of-sale CUIT row that
' names the service and optional URLs. It then obtains a login token and sign and dispatches to
' the service-specific sender. EN.PH works as a shared cursor over parameter rows: CargoPFX
' positions it on the certificate row, the CUIT lookup then moves it, and every later read of
' TEXTO1_, MEMO1_ and the rest comes from whichever row was set last. SubePFX writes or updates
' the certificate row.
Imports BE_Comprobantes
Imports Comunes
Imports System.Xml
Imports System.Security.Cryptography.Xml
Imports System.IO.Compression
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Serialization

Namespace BaseForms
Partial Public Class CAE
    Implements ICAE

    ''' <summary>
    ''' Matched only as a substring of the stored certificate subject, by EsDelegadoASeldetia.
    ''' </summary>
    Private Const CUIT_SELDETIA As String = "30000000007"

    Public EN As SylaVel.Entorno
    ''' <summary>
    ''' Built by plain string concatenation, so the log lands inside LOCAL_PATH only if that path
    ''' ends with a separator.
    ''' </summary>
    Public ArchLog As String = LOCAL_PATH & "CAE_Log.txt"

    Public Event HayError(argCodErr As String, argDescErr As String) Implements ICAE.HayError
    Public Event HayAviso(argCodErr As String, argDescErr As String) Implements ICAE.HayAviso

    Public Property CCon As BEComproCon Implements ICAE.CCon
    Public Property CNoC As BEComproNoCon Implements ICAE.CNoC


    ''' <summary>
    ''' Field initializers bypass the Servicio and Modo setters, so CambiaURL is not run for these
    ''' defaults until a setter is used.
    ''' </summary>
    Private Service_ As ServiciosCAE = ServiciosCAE.Facturacion  ' Tipo de Servicio
    Private urlAuth_ As String = ""  ' Url de Autorizacion
    Private urlServ_ As String = ""  ' Url del Servicio
    Private Modo_ As ModosCAE = ModosCAE.Homologacion ' Modo de Funcionamiento de Facturacion Electronica
    Private ConDebug_ As Boolean = False
    ''' <summary>
    ''' Filled by PidoTokenYSing from the login ticket; after a failed login it holds "**ERROR**"
    ''' and the sign holds the exception message.
    ''' </summary>
    Private strTokenAut_ As String = ""    ' Token de Autorizacion del WS
    Private strSignAut_ As String = ""    ' Firma del WS

    Dim RespLSP As WSLSP.LiquidacionDetalleRespuesta
    Dim RespLSPAvicola As WSLSP.LiquidacionAvicolaDetalleRespuesta
    Dim RespNro As WSREMCARNE.ConsultarRemitoReturnType

#Region "PROPIEDADES"
    Public Property StrTokenAut As String Implements ICAE.StrTokenAut
        Get
            Return strTokenAut_
        End Get
        Set(ByVal value As String)
            strTokenAut_ = value
        End Set
    End Property
    Public Property StrSignAut As String Implements ICAE.StrSignAut
        Get
            Return strSignAut_
        End Get
        Set(ByVal value As String)
            strSignAut_ = value
        End Set
    End Property

    Public Property ConDebug As Boolean Implements ICAE.ConDebug
        Get
            Return ConDebug_
        End Get
        Set(ByVal value As Boolean)
            ConDebug_ = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored before CambiaURL runs, so that routine sees the new mode; CUIT also
    ''' switches between real and fixed values on this mode.
    ''' </summary>
    Public Property Modo As ModosCAE Implements ICAE.Modo
        Get
            Return Modo_
        End Get
        Set(ByVal value As ModosCAE)
            Modo_ = value

            CambiaURL()
        End Set
    End Property
    Public Property UrlAuth As String Implements ICAE.UrlAuth
        Get
            Return urlAuth_
        End Get
        Set(ByVal value As String)
            urlAuth_ = value
        End Set
    End Property
    Public Property UrlService As String Implements ICAE.UrlService
        Get
            Return urlServ_
        End Get
        Set(ByVal value As String)
            urlServ_ = value
        End Set
    End Property

    Private otroCUIT_ As String
    Public Property OtroCUIT As String Implements ICAE.OtroCUIT
        Get
            Return otroCUIT_
        End Get
        Set(ByVal value As String)
            otroCUIT_ = value
        End Set
    End Property

    ''' <summary>
    ''' SolicitarCAE and SolicitarUltNro reassign this on every call from the CUIT row's TEXTO1_,
    ''' which also triggers CambiaURL.
    ''' </summary>
    Public Property Servicio As ServiciosCAE Implements ICAE.Servicio
        Get
            Return Service_
        End Get
        Set(ByVal value As ServiciosCAE)
            Service_ = value
            CambiaURL()
        End Set
    End Property

    ''' <summary>
    ''' Returns False whenever EN.PH cannot be positioned on the row keyed by ClavePFX.
    ''' </summary>
    Public ReadOnly Property EsDelegadoASeldetia As Boolean
        Get
            ' TEXTO1_ of the PFX row holds the certificate subject written by SubePFX, so this
            ' checks whether that subject contains CUIT_SELDETIA.
            If EN.PH.Setear(ClavePFX) Then
                If EN.PH.TEXTO1_.Contains(CUIT_SELDETIA) Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' In production, dashes are stripped before conversion; for example, OtroCUIT " 20-12345678-9
    ''' " becomes 20123456789. The company CUIT is used only when OtroCUIT is empty.
    ''' </summary>
    Public ReadOnly Property CUIT As Int64
        Get
            If Modo = ModosCAE.Produccion Then
                If OtroCUIT <> "" Then
                    Return NNInt64(OtroCUIT.Trim.Replace("-", ""))
                Else
                    Return NNInt64(EN.Empresa.CUIT_.Replace("-", ""))
                End If
            Else
                ' Any mode other than Produccion sends this fixed value, ignoring OtroCUIT and the
                ' company.
                Return 20251416088
            End If
        End Get
    End Property

#End Region

    Sub New(ByRef valEN As SylaVel.Entorno)
        EN = valEN
    End Sub

    ''' <summary>
    ''' Does nothing if the file is missing. The password only opens the certificate to read its
    ''' subject and dates; the row stores the original PFX bytes in base64, and those are what
    ''' CargoPFX later hands to the login.
    ''' </summary>
    Public Sub SubePFX(sfile As String, Optional argPass As String = "")
        If File.Exists(sfile) Then
            Dim pfxData As Byte() = File.ReadAllBytes(sfile)
            Dim x509 As X509Certificate2 = CertificadosX509Lib.ObtieneCertificado(pfxData, argPass)

            Dim Pm As New PARAMETROS(EN)
            Pm.EMPRES_ = EN.Empresa.NUMERO_
            Pm.CODIGO_ = Me.ClavePFX
            ' With no OtroCUIT, both ClavePFX and ProximaClavePFX yield an empty key, so CODIGO_
            ' stays empty in that case.
            If Pm.CODIGO_ = "" Then Pm.CODIGO_ = Me.ProximaClavePFX
            ' Validar decides between updating an existing row and adding a new one; only a new
            ' row gets a description.
            If Pm.Validar() Then
                Pm.TEXTO1_ = x509.Subject
                ' The dates come from the certificate's culture-formatted date strings, parsed by
                ' NNDateTime.
                Pm.FECHA1_ = NNDateTime(x509.GetEffectiveDateString)
                Pm.FECHA2_ = NNDateTime(x509.GetExpirationDateString)
                Pm.MEMO1_ = Convert.ToBase64String(pfxData)
                Pm.Modificar()
            Else
                Pm.DESCRI_ = "Certificado Digital Fiscal"
                Pm.TEXTO1_ = x509.Subject
                Pm.FECHA1_ = NNDateTime(x509.GetEffectiveDateString)
                Pm.FECHA2_ = NNDateTime(x509.GetExpirationDateString)
                Pm.MEMO1_ = Convert.ToBase64String(pfxData)
                Pm.Agregar()
            End If

            ' Reset after the write; CargoPFX and EsDelegadoASeldetia read the certificate back
            ' through EN.PH.Setear.
            EN.PH.Reset()
        End If
    End Sub
    Public ReadOnly Property ClavePFX As String
        Get
            Dim cv As String = ""
            If OtroCUIT <> "" Then
                Dim sistema As New SylaVel.Sistema(EN)
                cv = sistema.GetClavePFX(OtroCUIT)
            End If
            Return cv
        End Get
    End Property
    ''' <summary>
    ''' Increments the two-digit suffix of the key returned by SylaVel.Sistema; for example, PFX07
    ''' gives PFX08. The "00" format only pads, so 99 gives PFX100.
    ''' </summary>
    Public ReadOnly Property ProximaClavePFX As String
        Get
            Dim cv As String = ""
            If OtroCUIT <> "" Then
                Dim sistema As New SylaVel.Sistema(EN)
                cv = sistema.GetProximaClavePFX
                Dim suf As Int32 = NNInt32(Right(cv, 2)) + 1
                cv = "PFX" & suf.ToString("00")
            End If
            Return cv
        End Get
    End Property

    ''' <summary>
    ''' Raw PFX bytes decoded by CargoPFX. PidoTokenYSing reads their length and passes them on, so
    ''' CargoPFX must succeed first.
    ''' </summary>
    Dim pfxCert As Byte()

    ''' <summary>
    ''' Leaves EN.PH on the certificate row, but both callers move it to the CUIT row right after.
    ''' As a result, MEMO1_ means the certificate here and the authorization URL there.
    ''' </summary>
    Public Function CargoPFX() As Boolean
        If Not EN.PH.Setear(Me.ClavePFX) OrElse EN.PH.MEMO1_ Is Nothing OrElse EN.PH.MEMO1_ = String.Empty Then
            RaiseEvent HayError("M03", "No Encuentro el CERTIFICADO DIGITAL PFX en la empresa : " & clave)
            Return False
        Else
            pfxCert = System.Convert.FromBase64String(EN.PH.MEMO1_)
        End If
        Return True
    End Function

#Region "FUNCIONES PUBLICAS"

    ''' <summary>
    ''' Key of the CUIT row last looked up; it is kept between calls and also appended to CargoPFX's
    ''' error message.
    ''' </summary>
    Dim clave As String
    ''' <summary>
    ''' Reports every failure as False after raising HayError, catching exceptions instead of
    ''' throwing. SoloXML reaches only the WSLSP senders and forces debug logging.
    ''' </summary>
    Public Function SolicitarCAE(Optional ByVal SoloXML As Boolean = False) As Boolean Implements ICAE.SolicitarCAE
        Try
            Dim ptovta As Int32
            ' When both CCon and CNoC are set, CNoC's point of sale wins; with neither, ptovta
            ' stays 0 and the key becomes CUIT_0000.
            If CCon IsNot Nothing Then ptovta = CCon.PtoVta
            If CNoC IsNot Nothing Then ptovta = CNoC.PtoVta

            If Not CargoPFX() Then
                Return False
            End If

            ' For example, point of sale 5 gives CUIT_0005. If that row is missing, the shared
            ' CUIT_GEN row is tried before failing with M02.
            clave = "CUIT_" & ptovta.ToString("0000")

            If Not EN.PH.Setear(clave) Then
                clave = "CUIT_GEN"
                If Not EN.PH.Setear(clave) Then
                    RaiseEvent HayError("M02", "No Encuentro el CUIT asociada a la empresa para el punto de venta : " & ptovta.ToString)
                    Return False
                End If
            End If
            NroRUCA = NNInt64(EN.PH.NUMER1_)

            ' The service name is matched case-insensitively, and any unrecognized text falls back
            ' to Facturacion.
            Select Case EN.PH.TEXTO1_.ToLower
                Case "wsfe" : Servicio = ServiciosCAE.Facturacion
                Case "wsfex" : Servicio = ServiciosCAE.Exportacion
                Case "wslsp" : Servicio = ServiciosCAE.Liquidacion
                Case "wsbfe" : Servicio = ServiciosCAE.Bono
                Case "wsremcarne" : Servicio = ServiciosCAE.RemitoCarne
                Case Else : Servicio = ServiciosCAE.Facturacion
            End Select
            ConDebug = (EN.PH.BOOLE1_ Or (Modo = ModosCAE.Homologacion) Or SoloXML)

            ' Written after Servicio is assigned, so these are the last values stored in UrlAuth
            ' and UrlService before the token request. Text not starting with http is ignored.
            If EN.PH.MEMO1_.StartsWith("http") Then
                Me.UrlAuth = EN.PH.MEMO1_
            End If
            If EN.PH.MEMO2_.StartsWith("http") Then
                Me.UrlService = EN.PH.MEMO2_
            End If

            ' PidoTokenYSing rethrows after raising M90, so a failed login ends in the Catch
            ' below, which raises a second event, ERW.
            If Not PidoTokenYSing() Then
                RaiseEvent HayError("M04", "No pude obtener el Token/Firma en AFIP para la empresa : " & StrTokenAut)
                Return False
            End If

            Select Case Servicio
                Case ServiciosCAE.Facturacion : Return WSFE_SendCAERequest_V1(False)
                Case ServiciosCAE.Exportacion : Return WSFEX_SendCAERequest_V1(False)
                Case ServiciosCAE.Liquidacion
                    ' This branch reads CCon, so a CCon must be set. Codes from 186 up are tested
                    ' first, so a poultry settlement with such a code still goes to the XArt
                    ' sender.
                    If CCon.GetCodComAFIP >= 186 Then Return WSLSP_SendCAERequestXArt(SoloXML)
                    If CCon.EsLiquidacionDePOLLO Then Return WSLSP_SendCAERequestAvicola(SoloXML)
                    Return WSLSP_SendCAERequest(SoloXML)
                ' Returns True once the token is obtained, with no further request.
                Case ServiciosCAE.Bono : Return True
                Case ServiciosCAE.RemitoCarne : Return WSREMCARNE_GenerarRemito()
                Case Else
                    RaiseEvent HayError("M05", "El Servicio que esta definido me es desconocido : " & Servicio)
                    Return False
            End Select


        Catch ex As Exception
            WriteLog(ex, "CAE.SolicitarCAE")
            RaiseEvent HayError("ERW", "Ocurrio un error durante la orden la Solicitud : " & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Repeats SolicitarCAE's setup but signals every failure with -1; debug mode here depends only
    ''' on the row flag and the mode.
    ''' </summary>
    Public Function SolicitarUltNro(ByVal ptoVta As Int16, ByVal Letra As String, ByVal sCom As String) As Int32 Implements ICAE.SolicitarUltNro
        Try
            If Not CargoPFX() Then
                Return -1
            End If

            clave = "CUIT_" & Format(ptoVta, "0000")
            If Not EN.PH.Setear(clave) Then
                clave = "CUIT_GEN"
                If Not EN.PH.Setear(clave) Then
                    RaiseEvent HayError("M02", "No Encuentro el CUIT asociada a la empresa para el punto de venta : " & ptoVta.ToString)
                    Return -1
                End If
            End If
            NroRUCA = NNInt64(EN.PH.NUMER1_)

            Select Case EN.PH.TEXTO1_.ToLower
                Case "wsfe" : Servicio = ServiciosCAE.Facturacion
                Case "wsfex" : Servicio = ServiciosCAE.Exportacion
                Case "wslsp" : Servicio = ServiciosCAE.Liquidacion
                Case "wsbfe" : Servicio = ServiciosCAE.Bono
                Case "wsremcarne" : Servicio = ServiciosCAE.RemitoCarne
                Case Else : Servicio = ServiciosCAE.Facturacion
            End Select
            Me.ConDebug = (EN.PH.BOOLE1_ Or (Me.Modo = ModosCAE.Homologacion))

            If EN.PH.MEMO1_.StartsWith("http") Then
                Me.UrlAuth = EN.PH.MEMO1_
            End If
            If EN.PH.MEMO2_.StartsWith("http") Then
                Me.UrlService = EN.PH.MEMO2_
            End If

            If Not PidoTokenYSing() Then
                RaiseEvent HayError("M04", "No pude obtener el Token/Firma en AFIP para la empresa : " & StrTokenAut)
                Return -1
            End If

            Select Case Servicio
                Case ServiciosCAE.Facturacion
                    ' GetCodCompro gives -1 for an unknown type and letter pair, and that value is
                    ' passed on unchanged.
                    Dim tCom As Int16 = GetCodCompro(sCom, Letra)
                    Return WSFE_UltimoNumero(tCom, ptoVta)
                Case ServiciosCAE.Exportacion
                    Return -1 'no tiene solicitud de ultimo numero
                Case ServiciosCAE.Liquidacion
                    Dim ArtCodCbte As Int16 = CCon.GetCodComAFIP
                    ' A zero code from CCon is replaced by 180 before the query.
                    If ArtCodCbte = 0 Then ArtCodCbte = 180
                    ' Starts at 0 and is returned through NNInt32 after the query, so if the call
                    ' leaves it untouched the result is 0 rather than -1.
                    Dim NroU As Int64 = 0
                    WSLSP_ConsultaUltimo(ptoVta, ArtCodCbte, NroU)
                    Return NNInt32(NroU)
                Case ServiciosCAE.Bono
                    Return -1
                Case ServiciosCAE.RemitoCarne
                    Dim ArtCodCbte As Int16 = CNoC.GetCodComAFIP
                    Dim NroU As Int64 = 0
                    WSREMCARNE_ConsultarUltimo(ptoVta, ArtCodCbte, NroU)
                    Return NNInt32(NroU)
                Case Else
                    RaiseEvent HayError("M05", "El Servicio que esta definido me es desconocido : " & Servicio)
                    Return -1
            End Select


        Catch ex As Exception
            WriteLog(ex, "CAE.SolicitarUltNro")
            RaiseEvent HayError("ERW", "Ocurrio un error durante la orden la Solicitud : " & ex.Message)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Ticket from the most recent PidoTokenYSing; it is replaced on every call.
    ''' </summary>
    Dim objTicketRespuesta As LoginTicket

#End Region

    ''' <summary>
    ''' Taken from NUMER1_ of the selected CUIT row on each request.
    ''' </summary>
    Dim NroRUCA As Long = 0S
#Region "FUNCIONES DE CONEXION"
    ''' <summary>
    ''' Requests a fresh ticket on every call, signing with pfxCert for the CUIT of the current
    ''' Modo. It never returns False. On failure it logs even without ConDebug, raises M90, stores
    ''' the error in the token and sign, and rethrows.
    ''' </summary>
    Public Function PidoTokenYSing() As Boolean

        Try
            If ConDebug Then
                AppendStrFile(ArchLog, Now.ToString & vbTab & "Obtengo el Objeto LoginTicket Para el Servicio " & Servicio.ToString & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "Url Autorizacion  " & UrlAuth & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "Cargo el PFX X " & pfxCert.Length.ToString & vbCrLf, 512)
                RaiseEvent HayAviso("XBC", "Pido el Ticket y Sign para *" & Servicio.ToString)
                RaiseEvent HayAviso("XBC", "ARCHIVO PFX Cargado en :" & UrlAuth)
                RaiseEvent HayAviso("XBC", "ARCHIVO PFX Cargado de   :" & pfxCert.Length.ToString)
            End If
            objTicketRespuesta = New LoginTicket
            objTicketRespuesta.ArchLog = ArchLog
            If ConDebug Then
                AppendStrFile(ArchLog, Now.ToString & vbTab & "Obtengo ObtenerLoginTicket" & vbCrLf, 512)
                RaiseEvent HayAviso("XBC", "Obtengo el Login Ticket ...")
            End If

            ' The service name sent is the enum member's name, for example Facturacion, not the
            ' lowercase text read from the row.
            objTicketRespuesta.ObtenerLoginTicketResponse(Servicio.ToString, UrlAuth, pfxCert, ConDebug, CUIT.ToString, "")
            If ConDebug Then
                AppendStrFile(ArchLog, Now.ToString & vbTab & "Man del Ob Lo LoginTicket" & vbCrLf, 512)

                AppendStrFile(ArchLog, Now.ToString & vbTab & "objTicketRespuesta.Token =  (" & Len(objTicketRespuesta.Token).ToString & " caracteres)" & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "objTicketRespuesta.Sign =  (" & Len(objTicketRespuesta.Sign).ToString & " caracteres)" & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "objTicketRespuesta.GenerationTime =  " & objTicketRespuesta.GenerationTime & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "objTicketRespuesta.ExpirationTime =  " & objTicketRespuesta.ExpirationTime & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "objTicketRespuesta.Service =  " & objTicketRespuesta.Service & vbCrLf, 512)
                AppendStrFile(ArchLog, Now.ToString & vbTab & "objTicketRespuesta.UniqueId =  " & objTicketRespuesta.UniqueId & vbCrLf, 512)
                RaiseEvent HayAviso("XBC", "Fecha Fin " & objTicketRespuesta.ExpirationTime)
            End If

            StrTokenAut = objTicketRespuesta.Token
            StrSignAut = objTicketRespuesta.Sign

            Return True
        Catch ex As Exception
            AppendStrFile(ArchLog, Now.ToString & vbTab & "Obtengo error en Obtener Login Response" & ex.Message & vbCrLf, 512)
            RaiseEvent HayError("M90", "Error agotain: " & ex.Message)
            StrTokenAut = "**ERROR**"
            StrSignAut = ex.Message
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Scans TBL_ALICUO_IVA for an exact decimal match. Decimal equality ignores scale, so Ali 21
    ''' matches a stored 21.00. Returns the first match's code, or 0 when nothing matches or the
    ''' query fails.
    ''' </summary>
    Public Function CodigoAfipIva(Ali As Decimal) As Int16
        Try
            Dim TBL As DataTable = EN.Query("select * from TBL_ALICUO_IVA")
            For Each row As DataRow In TBL.Rows
                If NNDecimal(row("ALICUO_")) = Ali Then
                    Return NNInt16(row("CODIGO_"))
                End If
            Next
            Return 0
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Writes through a StringWriter, so the XML declaration names utf-16 regardless of how the
    ''' caller later encodes the text.
    ''' </summary>
    Shared Function ReturnSerializedXML(ByVal obj As Object) As String

        Dim ser As XmlSerializer
        Dim sb As New System.Text.StringBuilder

        ser = New XmlSerializer(obj.GetType)
        Using writer As StringWriter = New StringWriter(sb)
            ser.Serialize(writer, obj)
        End Using

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Serializes both arguments together as one Object array. The two extra types let
    ''' XmlSerializer handle them as array items, and the root element is the serializer's default
    ''' for an object array.
    ''' </summary>
    Shared Function ReturnSerializedObject(<System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
                                           ByVal auth As WSLSP.Auth,
                                           <System.Xml.Serialization.XmlElement(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
      ByVal solicitud As WSLSP.GenerarLiquidacionAvicolaSolicitud) As String

        Dim obj = New Object() {auth, solicitud}
        Dim ser As XmlSerializer
        Dim sb As New System.Text.StringBuilder

        ser = New XmlSerializer(obj.GetType, New Type() {GetType(WSLSP.Auth), GetType(WSLSP.GenerarLiquidacionAvicolaSolicitud)})
        Using writer As StringWriter = New StringWriter(sb)
            ser.Serialize(writer, obj)
        End Using

        Return sb.ToString()
    End Function


    ''' <summary>
    ''' Validar acts as the lookup on CODCOM_ and LETRA_, and -1 marks a pair not found.
    ''' </summary>
    Function GetCodCompro(ByVal sCom As String, ByVal sLetra As String) As Int16
        Dim o As New TBL_COMPRO_IVA(EN)
        o.CODCOM_ = sCom
        o.LETRA_ = sLetra
        If o.Validar Then
            Return o.CODIGO_
        Else
            Return -1
        End If
    End Function


#End Region

#Region "VERIFICACION DE EXISTENCIA y VALOR DE UN CUIT EN AFIP"
    ''' <summary>
    ''' Forwards to the two-argument overload with an empty second argument.
    ''' </summary>
    Public Function ValidarInscripcionPersona(ByVal CUITPersona As Int64) As CUENTAS Implements ICAE.ValidarInscripcionPersona
        Return ValidarInscripcionPersona(CUITPersona, "")
    End Function

#End Region


End Class
End Namespace
