// Stands in for WSPCI (AFIP taxpayer register lookup): answers a person by CUIT from the register file the stand-in is given.
using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wspci
    {
        private readonly Wsaa _wsaa;
        private readonly string _padron;
        public Wspci(Wsaa wsaa)
        {
            _wsaa = wsaa;
            _padron = Environment.GetEnvironmentVariable("AFIP_PADRON") is { Length: > 0 } p ? p : Path.Combine(AppContext.BaseDirectory, "padron.xml");
        }

        /// <summary>The CUIT check digit (weights 5,4,3,2,7,6,5,4,3,2 modulo 11).</summary>
        public static bool CuitValido(long cuit)
        {
            string s = cuit.ToString();
            if (s.Length != 11) return false;
            int[] w = { 5, 4, 3, 2, 7, 6, 5, 4, 3, 2 };
            int sum = w.Select((x, i) => x * (s[i] - '0')).Sum();
            int dv = 11 - sum % 11;
            dv = dv == 11 ? 0 : dv == 10 ? 9 : dv;
            return dv == s[10] - '0';
        }

        public XElement Handle(SoapRequest r)
        {
            XNamespace n = r.Ns;
            string op = r.OpName;
            XElement Reply(params object[] c) => new XElement(n + (op + "Response"), c);
            if (op == "dummy")
                return Reply(new XElement("return", new XElement("appserver", "OK"), new XElement("authserver", "OK"), new XElement("dbserver", "OK")));
            if (!op.StartsWith("getPersona", StringComparison.Ordinal)) throw new SoapFault("Client", "Operacion no soportada por WSPCI: " + op);

            string authErr = _wsaa.Check(r.Op.S("token"), r.Op.S("sign"));
            if (authErr != null) throw new SoapFault("Client", authErr);
            long id = r.Op.L("idPersona");
            var ret = new XElement("personaReturn");
            // The person is looked up in a local XML file rather than in AFIP's register.
            var persona = File.Exists(_padron)
                ? XDocument.Load(_padron).Root?.Elements().FirstOrDefault(p => p.L("idPersona") == id)
                : null;
            if (!CuitValido(id))
                ret.Add(new XElement("errorConstancia", new XElement("idPersona", id), new XElement("error", "La CUIT " + id + " es invalida")));
            else if (persona == null)
                ret.Add(new XElement("errorConstancia", new XElement("idPersona", id), new XElement("error", "No existe persona con ese Id")));
            else
                ret.Add(persona.Elements().Select(e => X.Into(e, XNamespace.None)));
            ret.Add(new XElement("metadata", new XElement("fechaHora", X.DateTimeIso(DateTime.Now)), new XElement("servidor", "afip-stand-in")));
            return Reply(new XElement("personaReturn", ret.Elements()));
        }
    }
}
