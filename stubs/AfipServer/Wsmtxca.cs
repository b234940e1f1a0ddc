// Stands in for WSMTXCA (AFIP invoicing with item detail): grants CAE, keeps the last number, answers the voucher query.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wsmtxca
    {
        private readonly Store _st;
        private readonly Wsaa _wsaa;
        public Wsmtxca(Store st, Wsaa wsaa) { _st = st; _wsaa = wsaa; }

        public XElement Handle(SoapRequest r)
        {
            XNamespace n = r.Ns;
            string op = r.OpName.Length > 0 ? r.OpName : r.ActionOp;
            if (op.EndsWith("Request", StringComparison.Ordinal)) op = op.Substring(0, op.Length - 7);
            XElement Reply(params object[] c) => new XElement(n + (op + "Response"), c);
            // dummy always answers OK for all three servers without checking anything, where the
            // real service reports the state of its servers.
            if (op == "dummy")
                return Reply(new XElement("appserver", "OK"), new XElement("authserver", "OK"), new XElement("dbserver", "OK"));

            var auth = r.Op.C("authRequest");
            string authErr = auth == null ? "Falta authRequest" : _wsaa.Check(auth.S("token"), auth.S("sign"));
            if (authErr != null) return Reply(new XElement("resultado", "R"), Lista("arrayErrores", ("100", authErr)));
            long cuit = auth.L("cuitRepresentada");

            return _st.Locked(() =>
            {
                switch (op)
                {
                    case "consultarUltimoComprobanteAutorizado":
                    {
                        var q = r.Op.Elements().FirstOrDefault(e => e.C("codigoTipoComprobante") != null) ?? r.Op;
                        long tipo = q.L("codigoTipoComprobante"), pto = q.L("numeroPuntoVenta");
                        if (tipo <= 0 || pto <= 0) return Reply(Lista("arrayErrores", ("101", "codigoTipoComprobante y numeroPuntoVenta son obligatorios")));
                        return Reply(new XElement("numeroComprobante", _st.GetLast(Store.Key("wsmtxca", cuit, pto, tipo))));
                    }
                    case "consultarComprobante":
                    {
                        var q = r.Op.Elements().FirstOrDefault(e => e.C("numeroComprobante") != null) ?? r.Op;
                        long tipo = q.L("codigoTipoComprobante"), pto = q.L("numeroPuntoVenta"), nro = q.L("numeroComprobante");
                        if (!_st.Docs.TryGetValue(Store.Key("wsmtxca", cuit, pto, tipo, nro), out var xml))
                            return Reply(Lista("arrayErrores", ("102", $"No existe el comprobante {tipo}-{pto}-{nro}")));
                        return Reply(XElement.Parse(xml));
                    }
                    case "autorizarComprobante": return Reply(Autorizar(cuit, r.Op.Elements().FirstOrDefault(e => e.C("codigoTipoComprobante") != null)));
                    default:
                        // Only dummy and the three operations above are handled. The real
                        // service's other operations, such as its consultar* reference lists,
                        // fault here.
                        throw new SoapFault("Client", "Operacion no soportada por WSMTXCA: " + op);
                }
            });
        }

        private static XElement Lista(string name, params (string Cod, string Desc)[] rows) =>
            new XElement(name, rows.Select(x => new XElement("codigoDescripcion", new XElement("codigo", x.Cod), new XElement("descripcion", x.Desc))));

        private object[] Autorizar(long cuit, XElement c)
        {
            if (c == null) return new object[] { new XElement("resultado", "R"), Lista("arrayErrores", ("200", "Falta el comprobante")) };
            long tipo = c.L("codigoTipoComprobante"), pto = c.L("numeroPuntoVenta"), nro = c.L("numeroComprobante");
            string key = Store.Key("wsmtxca", cuit, pto, tipo);
            var errs = new List<(string, string)>();
            if (tipo <= 0 || pto <= 0) errs.Add(("201", "codigoTipoComprobante y numeroPuntoVenta son obligatorios"));
            if (nro != _st.GetLast(key) + 1) errs.Add(("202", $"numeroComprobante ({nro}) debe ser el siguiente al ultimo autorizado ({_st.GetLast(key)})"));
            if (!X.TryAnyDate(c.S("fechaEmision"), out var fecha)) errs.Add(("203", "fechaEmision es obligatoria"));
            var items = c.C("arrayItems")?.Elements().ToList() ?? new List<XElement>();
            if (items.Count == 0) errs.Add(("204", "arrayItems debe tener al menos un item"));
            decimal sumItems = items.Sum(i => i.M("importeItem"));
            decimal total = c.M("importeTotal");
            decimal esperado = c.M("importeSubtotal") + c.M("importeOtrosTributos") + (c.C("arraySubtotalesIVA")?.Elements().Sum(i => i.M("importe")) ?? 0m);
            if (Math.Abs(esperado - total) > 0.01m) errs.Add(("205", $"importeTotal ({X.Num(total)}) debe ser importeSubtotal + IVA + otros tributos ({X.Num(esperado)})"));
            if (items.Count > 0 && Math.Abs(sumItems - total) > 0.01m) errs.Add(("206", $"La suma de importeItem ({X.Num(sumItems)}) debe ser igual a importeTotal"));
            if (c.S("codigoMoneda").Length == 0 || c.M("cotizacionMoneda") <= 0) errs.Add(("207", "codigoMoneda y cotizacionMoneda son obligatorios"));
            if (errs.Count > 0) return new object[] { new XElement("resultado", "R"), Lista("arrayErrores", errs.ToArray()) };

            string cae = Store.NewCae();
            var vto = fecha.AddDays(Wsfe.DiasVtoCae);
            var guardado = X.Into(c, XNamespace.None);
            guardado.Name = "comprobante";
            guardado.SetElementValue("codigoTipoAutorizacion", "E");
            guardado.SetElementValue("codigoAutorizacion", cae);
            guardado.SetElementValue("fechaVencimiento", X.Date(vto));
            _st.Last[key] = nro;
            _st.Docs[Store.Key(key, nro)] = guardado.ToString(SaveOptions.DisableFormatting);
            _st.Save();
            return new object[]
            {
                new XElement("resultado", "A"),
                new XElement("comprobanteResponse", new XElement("cuit", cuit), new XElement("codigoTipoComprobante", tipo), new XElement("numeroPuntoVenta", pto),
                    new XElement("numeroComprobante", nro), new XElement("fechaEmision", X.Date(fecha)), new XElement("CAE", cae), new XElement("fechaVencimientoCAE", X.Date(vto))),
            };
        }
    }
}
