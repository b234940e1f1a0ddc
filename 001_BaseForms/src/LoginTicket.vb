Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Xml

Namespace BaseForms
''' <summary>
''' Access ticket of WSAA: builds the access request (TRA) for a service, signs it with the
''' certificate, sends it to loginCms and keeps the token and sign of the answer.
''' </summary>
Public Class LoginTicket

    ''' <summary>
    ''' Path of the file that Log appends to. While it is empty, nothing is logged, even when
    ''' verbose is set.
    ''' </summary>
    Public ArchLog As String = ""
    ''' <summary>
    ''' ObtenerLoginTicketResponse first sets UniqueId, GenerationTime and ExpirationTime to the
    ''' request's values. It then replaces each one with the answer's value, where the answer
    ''' carries it.
    ''' </summary>
    Public UniqueId As UInteger
    Public GenerationTime As DateTime
    Public ExpirationTime As DateTime
    Public Service As String = ""
    Public Sign As String = ""
    Public Token As String = ""

    ''' <summary>
    ''' Shared by every instance, so consecutive requests in the process get consecutive ids, even
    ''' when they come from different LoginTicket objects.
    ''' </summary>
    Private Shared _globalUniqueId As UInteger

    ''' <summary>
    ''' Asks WSAA at urlWsaa for a ticket of the service, signing with the PFX (password may be empty).
    ''' Returns the loginTicketResponse text; throws with WSAA's fault text when it refuses.
    ''' </summary>
    Public Function ObtenerLoginTicketResponse(ByVal servicio As String, ByVal urlWsaa As String, ByVal pfx As Byte(), ByVal verbose As Boolean, ByVal cuit As String, ByVal password As String) As String
        ' servicio comes as the name of a ServiciosCAE value, and a value has several names
        ' (Facturacion, Factura = wsfe): the request names the service by its ws... name.
        Dim valor As BE_Comprobantes.ServiciosCAE
        ' Enum.TryParse also accepts a number written as text. Text that parses as neither a name
        ' nor a number is sent on as the service name unchanged.
        If [Enum].TryParse(servicio, valor) Then
            ' The first name that starts with "ws" and parses to the same value wins. If keeps the
            ' given text when the value has no such name.
            servicio = If([Enum].GetNames(GetType(BE_Comprobantes.ServiciosCAE)).FirstOrDefault(Function(n) n.StartsWith("ws") AndAlso [Enum].Parse(GetType(BE_Comprobantes.ServiciosCAE), n).Equals(valor)), servicio)
        End If
        ' Widening to ULong keeps the addition from overflowing, and Mod wraps the counter. From
        ' UInteger.MaxValue - 1 it goes to UInteger.MaxValue, which Mod turns into 0, and the next
        ' call gives 1.
        _globalUniqueId = CUInt((CULng(_globalUniqueId) + 1UL) Mod UInteger.MaxValue)
        UniqueId = _globalUniqueId
        ' The request's window runs from ten minutes before the call to ten minutes after it,
        ' twenty minutes in all around the local clock.
        GenerationTime = DateTime.Now.AddMinutes(-10)
        ExpirationTime = DateTime.Now.AddMinutes(10)
        Service = servicio

        Dim tra As New XmlDocument()
        tra.LoadXml("<loginTicketRequest version=""1.0""><header><uniqueId/><generationTime/><expirationTime/></header><service/></loginTicketRequest>")
        tra.SelectSingleNode("//uniqueId").InnerText = UniqueId.ToString()
        ' "T" is not a format specifier, so it is written literally. zzz appends the local offset,
        ' such as -03:00.
        tra.SelectSingleNode("//generationTime").InnerText = GenerationTime.ToString("yyyy-MM-ddTHH:mm:sszzz", Globalization.CultureInfo.InvariantCulture)
        tra.SelectSingleNode("//expirationTime").InnerText = ExpirationTime.ToString("yyyy-MM-ddTHH:mm:sszzz", Globalization.CultureInfo.InvariantCulture)
        tra.SelectSingleNode("//service").InnerText = servicio
        Log(verbose, "TRA: " & tra.OuterXml)

        Dim cert = CertificadosX509Lib.ObtieneCertificado(pfx, password)
        ' The UTF-8 bytes of the whole TRA are signed with the certificate from the PFX, and the
        ' signature is carried as Base64.
        Dim cms As String = Convert.ToBase64String(CertificadosX509Lib.FirmaBytesMensaje(Encoding.UTF8.GetBytes(tra.OuterXml), cert))

        ' Base64 text holds only letters, digits, "+", "/" and "=", so it goes into the envelope
        ' by plain concatenation without XML escaping.
        Dim sobre As String = "<soapenv:Envelope xmlns:soapenv=""http://schemas.xmlsoap.org/soap/envelope/"" xmlns:wsaa=""http://wsaa.view.sua.dvadac.desein.afip.gov"">" &
            "<soapenv:Header/><soapenv:Body><wsaa:loginCms><wsaa:in0>" & cms & "</wsaa:in0></wsaa:loginCms></soapenv:Body></soapenv:Envelope>"

        Dim req As HttpWebRequest = CType(WebRequest.Create(urlWsaa), HttpWebRequest)
        req.Method = "POST"
        req.ContentType = "text/xml; charset=utf-8"
        ' The SOAPAction header is sent as an empty quoted string.
        req.Headers.Add("SOAPAction", """""")
        Dim cuerpo As Byte() = Encoding.UTF8.GetBytes(sobre)
        ' ContentLength must equal the number of bytes written to the request stream below.
        req.ContentLength = cuerpo.Length
        Using s As Stream = req.GetRequestStream()
            s.Write(cuerpo, 0, cuerpo.Length)
        End Using

        Dim respuestaSoap As String
        Try
            Using resp As HttpWebResponse = CType(req.GetResponse(), HttpWebResponse)
                Using sr As New StreamReader(resp.GetResponseStream(), Encoding.UTF8)
                    respuestaSoap = sr.ReadToEnd()
                End Using
            End Using
        Catch ex As WebException When ex.Response IsNot Nothing
            ' An HTTP error that carries a body, such as a SOAP fault, is read here and rethrown
            ' with its fault text. A failure with no response at all does not match the When
            ' clause and propagates unchanged.
            Using sr As New StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)
                respuestaSoap = sr.ReadToEnd()
            End Using
            Throw New Exception("WSAA: " & TextoDeFalla(respuestaSoap), ex)
        End Try

        Dim sobreResp As New XmlDocument()
        sobreResp.LoadXml(respuestaSoap)
        ' local-name() finds the element whatever namespace prefix the answer uses.
        Dim ret As XmlNode = sobreResp.SelectSingleNode("//*[local-name()='loginCmsReturn']")
        If ret Is Nothing Then Throw New Exception("WSAA: " & TextoDeFalla(respuestaSoap))
        ' The text of loginCmsReturn is itself an XML document, which is parsed again below.
        Dim loginTicketResponse As String = ret.InnerText
        Log(verbose, "Respuesta: " & loginTicketResponse)

        Dim ltr As New XmlDocument()
        ltr.LoadXml(loginTicketResponse)
        ' Token and Sign are read from credentials. The header values below are optional, and each
        ' one replaces the request's value only when it is present.
        Token = ltr.SelectSingleNode("//credentials/token").InnerText
        Sign = ltr.SelectSingleNode("//credentials/sign").InnerText
        Dim gen As XmlNode = ltr.SelectSingleNode("//header/generationTime")
        ' DateTime.Parse turns a time written with an offset into local time.
        If gen IsNot Nothing Then GenerationTime = DateTime.Parse(gen.InnerText, Globalization.CultureInfo.InvariantCulture)
        Dim exp As XmlNode = ltr.SelectSingleNode("//header/expirationTime")
        If exp IsNot Nothing Then ExpirationTime = DateTime.Parse(exp.InnerText, Globalization.CultureInfo.InvariantCulture)
        Dim uid As XmlNode = ltr.SelectSingleNode("//header/uniqueId")
        If uid IsNot Nothing Then UInteger.TryParse(uid.InnerText, UniqueId)
        Return loginTicketResponse
    End Function

    ''' <summary>
    ''' Returns the faultstring of a SOAP answer. When there is no faultstring, or the text is not
    ''' XML, it returns the whole answer, so the exception message always carries some text.
    ''' </summary>
    Private Shared Function TextoDeFalla(ByVal soap As String) As String
        Try
            Dim d As New XmlDocument()
            d.LoadXml(soap)
            Dim f As XmlNode = d.SelectSingleNode("//*[local-name()='faultstring']")
            Return If(f IsNot Nothing, f.InnerText, soap)
        Catch ex As XmlException
            Return soap
        End Try
    End Function

    Private Sub Log(ByVal verbose As Boolean, ByVal texto As String)
        ' Each entry is one line: the local time, a tab, the text and CRLF.
        If verbose AndAlso ArchLog <> "" Then Comunes.FuncionesComunes.AppendStrFile(ArchLog, DateTime.Now.ToString() & vbTab & texto & vbCrLf, 512)
    End Sub

End Class
End Namespace
