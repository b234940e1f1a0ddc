// Stands in for WSAA (the AFIP authentication service): loginCms checks the signed CMS request and answers a login ticket.
using System;
using System.Globalization;
using System.Linq;
using System.Security.Cryptography;
using System.Security.Cryptography.Pkcs;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wsaa
    {
        private readonly Store _store;
        private readonly X509Certificate2 _ca;

        public Wsaa(Store store, X509Certificate2 ca) { _store = store; _ca = ca; }

        /// <summary>Ticket lifetime granted to a login.</summary>
        public static readonly TimeSpan Vigencia = TimeSpan.FromHours(12);

        /// <summary>
        /// Every valid login gets a fresh ticket here, while the real WSAA refuses a second login
        /// for the same certificate and service as long as an earlier ticket is still valid.
        /// </summary>
        public XElement LoginCms(SoapRequest r)
        {
            if (!r.OpName.Equals("loginCms", StringComparison.OrdinalIgnoreCase))
                throw new SoapFault("Client", "Operacion desconocida: " + r.OpName);
            string b64 = r.Op.Elements().FirstOrDefault()?.Value?.Trim() ?? r.Op.Value.Trim();
            if (b64.Length == 0) throw new SoapFault("Client", "cms.null: no se recibio el CMS");

            var cms = new SignedCms();
            try { cms.Decode(Convert.FromBase64String(b64)); }
            catch (Exception ex) when (ex is FormatException || ex is CryptographicException)
            { throw new SoapFault("Client", "cms.bad: el CMS no es valido (" + ex.Message + ")"); }
            try { cms.CheckSignature(true); }
            catch (CryptographicException ex) { throw new SoapFault("Client", "cms.sign.invalid: firma invalida (" + ex.Message + ")"); }

            var signer = cms.SignerInfos.Count > 0 ? cms.SignerInfos[0].Certificate : null;
            if (signer == null) throw new SoapFault("Client", "cms.cert.notFound: el CMS no trae el certificado firmante");
            DateTime now = DateTime.Now;
            if (now < signer.NotBefore || now > signer.NotAfter)
                throw new SoapFault("Client", "cms.cert.expired: certificado fuera de vigencia");
            // The chain check runs only when a CA was supplied; with none, any certificate within
            // its dates is accepted, whereas the real WSAA accepts only certificates issued by its
            // own CA.
            if (_ca != null && !ChainsToCa(signer))
                throw new SoapFault("Client", "cms.cert.untrusted: certificado no emitido por la CA de prueba");

            XDocument tra;
            try { tra = XDocument.Parse(Encoding.UTF8.GetString(cms.ContentInfo.Content)); }
            catch (Exception ex) { throw new SoapFault("Client", "xml.bad: el ticket de acceso pedido no es XML (" + ex.Message + ")"); }
            var root = tra.Root;
            if (root == null || !root.Name.LocalName.Equals("loginTicketRequest", StringComparison.OrdinalIgnoreCase))
                throw new SoapFault("Client", "xml.bad: falta loginTicketRequest");
            string service = root.S("service");
            if (service.Length == 0) throw new SoapFault("Client", "wsn.unavailable: no se indico el servicio");
            string uniqueId = root.S("uniqueId");
            if (!DateTime.TryParse(root.S("generationTime"), CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, out var gen)
                || !DateTime.TryParse(root.S("expirationTime"), CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, out var exp))
                throw new SoapFault("Client", "xml.generationTime.invalid: faltan o son invalidos generationTime/expirationTime");
            if (gen > now.AddMinutes(10)) throw new SoapFault("Client", "xml.generationTime.invalid: generationTime en el futuro");
            if (exp <= now) throw new SoapFault("Client", "xml.expirationTime.expired: el pedido ya vencio");

            DateTime vence = now.Add(Vigencia);
            string dn = signer.Subject;
            var ticket = new XElement("ticket",
                new XElement("service", service), new XElement("uniqueId", uniqueId), new XElement("subject", dn),
                new XElement("expirationTime", vence.ToString("o", CultureInfo.InvariantCulture)));
            string token = Convert.ToBase64String(Encoding.UTF8.GetBytes(ticket.ToString(SaveOptions.DisableFormatting)));
            string sign = Sign(token);

            var resp = new XElement("loginTicketResponse", new XAttribute("version", "1.0"),
                new XElement("header",
                    new XElement("source", "CN=wsaa, O=AFIP stand-in"),
                    new XElement("destination", dn),
                    new XElement("uniqueId", uniqueId.Length > 0 ? uniqueId : _store.Locked(() => { var n = _store.Next("wsaa"); _store.Save(); return n; }).ToString()),
                    new XElement("generationTime", now.ToString("yyyy-MM-dd'T'HH:mm:ss.fffzzz", CultureInfo.InvariantCulture)),
                    new XElement("expirationTime", vence.ToString("yyyy-MM-dd'T'HH:mm:ss.fffzzz", CultureInfo.InvariantCulture))),
                new XElement("credentials", new XElement("token", token), new XElement("sign", sign)));
            string text = "<?xml version=\"1.0\" encoding=\"UTF-8\" standalone=\"yes\"?>" + resp.ToString(SaveOptions.DisableFormatting);
            return new XElement(r.Ns + "loginCmsResponse", new XElement(r.Ns + "loginCmsReturn", text));
        }

        private bool ChainsToCa(X509Certificate2 cert)
        {
            using var chain = new X509Chain();
            chain.ChainPolicy.RevocationMode = X509RevocationMode.NoCheck;
            chain.ChainPolicy.TrustMode = X509ChainTrustMode.CustomRootTrust;
            chain.ChainPolicy.CustomTrustStore.Add(_ca);
            return chain.Build(cert);
        }

        private string Sign(string token)
        {
            using var h = new HMACSHA256(Convert.FromBase64String(_store.TicketKey));
            return Convert.ToBase64String(h.ComputeHash(Encoding.ASCII.GetBytes(token)));
        }

        /// <summary>Checks a token and sign that a service receives; returns null when valid, else the reason.</summary>
        public string Check(string token, string sign)
        {
            if (string.IsNullOrEmpty(token) || string.IsNullOrEmpty(sign)) return "Token o Sign vacios";
            if (!CryptographicOperations.FixedTimeEquals(Encoding.ASCII.GetBytes(Sign(token)), Encoding.ASCII.GetBytes(sign)))
                return "ValidacionDeToken: Sign no corresponde al Token";
            XElement t;
            try { t = XElement.Parse(Encoding.UTF8.GetString(Convert.FromBase64String(token))); }
            catch (Exception) { return "ValidacionDeToken: Token mal formado"; }
            // Only the sign and the expiry are checked; the service and subject inside the ticket
            // are never compared with the caller, while a real ticket is accepted only by the
            // service it was issued for.
            if (!DateTime.TryParse(t.S("expirationTime"), CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, out var exp) || exp < DateTime.Now)
                return "ValidacionDeToken: Token vencido";
            return null;
        }
    }
}
