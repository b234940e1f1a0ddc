// Stands in for the AFIP web services: SOAP envelope reading and writing shared by every service.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;

namespace AfipServer
{
    /// <summary>A SOAP fault to send back (faultcode, faultstring).</summary>
    public class SoapFault : Exception
    {
        public string Code { get; }
        public SoapFault(string code, string message) : base(message) { Code = code; }
    }

    /// <summary>One request: the body's first element, its operation name and namespace.</summary>
    public class SoapRequest
    {
        public XElement Body;
        public XElement Op;
        public string OpName;
        public XNamespace Ns;
        public string Action;
        public bool Soap12;

        public static readonly XNamespace Soap11 = "http://schemas.xmlsoap.org/soap/envelope/";
        public static readonly XNamespace Soap12Ns = "http://www.w3.org/2003/05/soap-envelope";

        public static SoapRequest Parse(string xml, string soapAction, string contentType)
        {
            XDocument doc;
            try { doc = XDocument.Parse(xml); }
            catch (Exception ex) { throw new SoapFault("Client", "XML mal formado: " + ex.Message); }
            var env = doc.Root;
            if (env == null || env.Name.LocalName != "Envelope") throw new SoapFault("Client", "No es un sobre SOAP");
            var body = env.Elements().FirstOrDefault(e => e.Name.LocalName == "Body") ?? throw new SoapFault("Client", "Sobre SOAP sin Body");
            var op = body.Elements().FirstOrDefault();
            string action = (soapAction ?? "").Trim('"');
            if (string.IsNullOrEmpty(action) && contentType != null)
            {
                int i = contentType.IndexOf("action=", StringComparison.OrdinalIgnoreCase);
                if (i >= 0) action = contentType.Substring(i + 7).Split(';')[0].Trim('"');
            }
            return new SoapRequest
            {
                Body = body,
                Op = op,
                OpName = op?.Name.LocalName ?? "",
                Ns = op?.Name.Namespace ?? XNamespace.None,
                Action = action,
                Soap12 = env.Name.Namespace == Soap12Ns,
            };
        }

        /// <summary>The operation named by the SOAPAction's last segment, else by the body element.</summary>
        public string ActionOp => string.IsNullOrEmpty(Action) ? "" : Action.Substring(Action.LastIndexOfAny(new[] { '/', '#' }) + 1);

        public string Envelope(XElement content)
        {
            XNamespace s = Soap12 ? Soap12Ns : Soap11;
            var env = new XElement(s + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", s.NamespaceName),
                new XElement(s + "Body", content));
            return "<?xml version=\"1.0\" encoding=\"utf-8\"?>" + env.ToString(SaveOptions.DisableFormatting);
        }

        public string Fault(SoapFault f)
        {
            XNamespace s = Soap12 ? Soap12Ns : Soap11;
            XElement fault = Soap12
                ? new XElement(s + "Fault",
                    new XElement(s + "Code", new XElement(s + "Value", "soap:" + (f.Code == "Client" ? "Sender" : "Receiver"))),
                    new XElement(s + "Reason", new XElement(s + "Text", new XAttribute(XNamespace.Xml + "lang", "es"), f.Message)))
                : new XElement(s + "Fault", new XElement("faultcode", "soap:" + f.Code), new XElement("faultstring", f.Message));
            return Envelope(fault);
        }

        public string ContentType => Soap12 ? "application/soap+xml; charset=utf-8" : "text/xml; charset=utf-8";
    }

    /// <summary>Reading request values by local name, whatever namespace the client used.</summary>
    public static class X
    {
        /// <summary>
        /// Children match by local name, with case ignored and any namespace, so values are read
        /// even from elements a client writes in the wrong case or namespace. XML names are
        /// case-sensitive and namespace-bound, so a namespace-aware SOAP service would not match
        /// those elements.
        /// </summary>
        public static XElement C(this XElement e, string name) =>
            e?.Elements().FirstOrDefault(x => string.Equals(x.Name.LocalName, name, StringComparison.OrdinalIgnoreCase));

        public static IEnumerable<XElement> Cs(this XElement e, string name) =>
            e == null ? Enumerable.Empty<XElement>() : e.Elements().Where(x => string.Equals(x.Name.LocalName, name, StringComparison.OrdinalIgnoreCase));

        /// <summary>Direct child, else the first descendant with that name.</summary>
        public static XElement D(this XElement e, string name) =>
            e.C(name) ?? e?.Descendants().FirstOrDefault(x => string.Equals(x.Name.LocalName, name, StringComparison.OrdinalIgnoreCase));

        public static string S(this XElement e, string name) => e.D(name)?.Value?.Trim() ?? "";

        public static long L(this XElement e, string name) =>
            long.TryParse(e.S(name), NumberStyles.Integer, CultureInfo.InvariantCulture, out var v) ? v : 0;

        public static decimal M(this XElement e, string name) =>
            decimal.TryParse(e.S(name), NumberStyles.Number | NumberStyles.AllowExponent, CultureInfo.InvariantCulture, out var v) ? v : 0m;

        public static bool Has(this XElement e, string name) => e.D(name) != null;

        public static string Num(decimal d) => d.ToString(CultureInfo.InvariantCulture);

        public static string Date(DateTime d) => d.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture);

        public static string DateTimeIso(DateTime d) => d.ToString("yyyy-MM-dd'T'HH:mm:ss", CultureInfo.InvariantCulture);

        public static string Ymd(DateTime d) => d.ToString("yyyyMMdd", CultureInfo.InvariantCulture);

        public static bool TryYmd(string s, out DateTime d) =>
            DateTime.TryParseExact(s, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, out d);

        /// <summary>A date as the clients send it: yyyyMMdd or an xsd date/dateTime.</summary>
        public static bool TryAnyDate(string s, out DateTime d) =>
            TryYmd(s, out d) || DateTime.TryParse(s, CultureInfo.InvariantCulture, DateTimeStyles.AssumeLocal, out d);

        /// <summary>Copies an element and all below it into another namespace (or none).</summary>
        public static XElement Into(XElement e, XNamespace ns) =>
            new XElement(ns + e.Name.LocalName, e.Attributes().Where(a => !a.IsNamespaceDeclaration),
                e.Nodes().Select(n => n is XElement c ? Into(c, ns) : n));
    }
}
