/*
 * Gets a WSAA access ticket in one call. ObtenerLoginTicketResponse builds the loginTicketRequest
 * XML, signs its UTF-8 bytes as CMS through CertificadosX509Lib, posts the base64 result inside a
 * SOAP loginCms envelope and parses the returned ticket. After a successful call, Token, Sign,
 * Service and the two times hold that ticket's values; on failure the exception text carries the
 * SOAP faultstring when one can be read. The id counter is static, so every instance in the
 * process draws from one sequence. Log writes only when verbose is set and ArchLog is not empty.
 */
using System;
using System.IO;
using System.Net;
using System.Text;
using System.Xml;
using Comunes;

namespace BE_Ws_Afip
{
    /// <summary>
    /// Ticket de acceso del WSAA: arma el pedido (TRA), lo firma con el certificado, lo envía a
    /// loginCms y guarda el token y la firma de la respuesta.
    /// </summary>
    public class LoginTicket
    {
        public string ArchLog { get; set; }
        public uint UniqueId { get; private set; }
        public DateTime GenerationTime { get; private set; }
        public DateTime ExpirationTime { get; private set; }
        public string Service { get; private set; }
        public string Sign { get; private set; }
        public string Token { get; private set; }

        private static uint _globalUniqueId;

        /// <summary>
        /// Pide el ticket para el servicio y devuelve la respuesta XML del WSAA.
        /// </summary>
        public string ObtenerLoginTicketResponse(string servicio, string urlWsaa, byte[] pfx, bool verbose, string cuit, string password)
        {
            // The pre-increment skips zero on wrap: from uint.MaxValue the counter becomes 0, so
            // it is incremented again and the id is 1.
            UniqueId = ++_globalUniqueId == 0 ? ++_globalUniqueId : _globalUniqueId;
            // The request claims validity from ten minutes before now to ten minutes after, in
            // local time; format "s" writes yyyy-MM-ddTHH:mm:ss with no offset.
            GenerationTime = DateTime.Now.AddMinutes(-10);
            ExpirationTime = DateTime.Now.AddMinutes(10);
            Service = servicio;

            var tra = new XmlDocument();
            tra.LoadXml("<loginTicketRequest version=\"1.0\"><header><uniqueId/><generationTime/><expirationTime/></header><service/></loginTicketRequest>");
            tra.SelectSingleNode("//uniqueId").InnerText = UniqueId.ToString();
            tra.SelectSingleNode("//generationTime").InnerText = GenerationTime.ToString("s");
            tra.SelectSingleNode("//expirationTime").InnerText = ExpirationTime.ToString("s");
            tra.SelectSingleNode("//service").InnerText = servicio;
            Log(verbose, "TRA: " + tra.OuterXml);

            var cert = CertificadosX509Lib.ObtieneCertificado(pfx, password);
            // An empty password is passed as null. The CMS bytes are base64-encoded, and base64
            // uses no <, > or & characters, so the text can go into the XML envelope without
            // escaping.
            string cms = Convert.ToBase64String(CertificadosX509Lib.FirmaBytesMensaje(Encoding.UTF8.GetBytes(tra.OuterXml), cert));

            string sobre = "<soapenv:Envelope xmlns:soapenv=\"http://schemas.xmlsoap.org/soap/envelope/\" xmlns:wsaa=\"http://wsaa.view.sua.dvadac.desein.afip.gov\">"
                + "<soapenv:Header/><soapenv:Body><wsaa:loginCms><wsaa:in0>" + cms + "</wsaa:in0></wsaa:loginCms></soapenv:Body></soapenv:Envelope>";

            var req = (HttpWebRequest)WebRequest.Create(urlWsaa);
            req.Method = "POST";
            req.ContentType = "text/xml; charset=utf-8";
            req.Headers.Add("SOAPAction", "\"\"");
            byte[] cuerpo = Encoding.UTF8.GetBytes(sobre);
            req.ContentLength = cuerpo.Length;
            using (Stream s = req.GetRequestStream()) s.Write(cuerpo, 0, cuerpo.Length);

            string respuestaSoap;
            // An HTTP error that has a body, such as a SOAP fault, is read and rethrown with its
            // faultstring. A WebException with no response, such as a failed connection,
            // propagates unchanged.
            try {
                using (var resp = (HttpWebResponse)req.GetResponse())
                using (var sr = new StreamReader(resp.GetResponseStream(), Encoding.UTF8)) respuestaSoap = sr.ReadToEnd();
            } catch (WebException ex) when (ex.Response != null) {
                using (var sr = new StreamReader(ex.Response.GetResponseStream(), Encoding.UTF8)) respuestaSoap = sr.ReadToEnd();
                throw new Exception("WSAA: " + FaultString(respuestaSoap), ex);
            }

            var sobreResp = new XmlDocument();
            sobreResp.LoadXml(respuestaSoap);
            // local-name() finds the element whatever prefix or namespace the reply uses; when it
            // is absent, the whole reply is treated as a fault.
            XmlNode ret = sobreResp.SelectSingleNode("//*[local-name()='loginCmsReturn']");
            if (ret == null) throw new Exception("WSAA: " + FaultString(respuestaSoap));
            // InnerText returns the ticket XML unescaped, so it must be parsed again as a separate
            // document.
            string loginTicketResponse = ret.InnerText;
            Log(verbose, "Respuesta: " + loginTicketResponse);

            var ltr = new XmlDocument();
            ltr.LoadXml(loginTicketResponse);
            // A ticket without token or sign makes SelectSingleNode return null, and this line
            // then throws NullReferenceException.
            Token = ltr.SelectSingleNode("//credentials/token").InnerText;
            Sign = ltr.SelectSingleNode("//credentials/sign").InnerText;
            XmlNode exp = ltr.SelectSingleNode("//header/expirationTime");
            // Server times replace the local estimates when present; DateTime.Parse turns a time
            // that carries an offset into local time.
            if (exp != null) ExpirationTime = DateTime.Parse(exp.InnerText);
            XmlNode gen = ltr.SelectSingleNode("//header/generationTime");
            if (gen != null) GenerationTime = DateTime.Parse(gen.InnerText);
            return loginTicketResponse;
        }

        private static string FaultString(string soap)
        {
            try {
                var d = new XmlDocument();
                d.LoadXml(soap);
                XmlNode f = d.SelectSingleNode("//*[local-name()='faultstring']");
                return f != null ? f.InnerText : soap;
            } catch (XmlException) {
                return soap;
            }
        }

        private void Log(bool verbose, string texto)
        {
            if (verbose && !string.IsNullOrEmpty(ArchLog)) FuncionesComunes.AppendStrFile(ArchLog, DateTime.Now + "\t" + texto, 512);
        }
    }
}
