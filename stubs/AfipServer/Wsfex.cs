// Stands in for WSFEXv1 (AFIP export invoicing): grants CAE to export vouchers, keeps the last number and request id.
using System;
using System.Linq;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wsfex
    {
        private readonly Store _st;
        private readonly Wsaa _wsaa;
        public Wsfex(Store st, Wsaa wsaa) { _st = st; _wsaa = wsaa; }

        private static readonly int[] TiposCbte = { 19, 20, 21 };

        public XElement Handle(SoapRequest r)
        {
            XNamespace n = r.Ns;
            string op = r.OpName;
            XElement Result(params object[] content) =>
                new XElement(n + (op + "Response"), new XElement(n + (op + "Result"), content));
            XElement Err(int code, string msg) => new XElement(n + "FEXErr", new XElement(n + "ErrCode", code), new XElement(n + "ErrMsg", msg));
            XElement Ok() => Err(0, "OK");
            XElement Events() => new XElement(n + "FEXEvents", new XElement(n + "EventCode", 0), new XElement(n + "EventMsg", "Ok"));

            // Always reports all three servers as OK, whereas the real FEXDummy reports their
            // actual state.
            if (op == "FEXDummy")
                return Result(new XElement(n + "AppServer", "OK"), new XElement(n + "DbServer", "OK"), new XElement(n + "AuthServer", "OK"));

            var auth = r.Op.D("Auth") ?? r.Op;
            string authErr = _wsaa.Check(auth.S("Token"), auth.S("Sign"));
            if (authErr != null) return Result(Err(1000, authErr), Events());
            long cuit = auth.L("Cuit");
            // Any positive CUIT passes with any valid ticket, while the real service rejects a
            // CUIT that the ticket's certificate does not represent.
            if (cuit <= 0) return Result(Err(1001, "Cuit no valida"), Events());

            return _st.Locked(() =>
            {
                switch (op)
                {
                    case "FEXGetLast_CMP":
                    {
                        long pto = auth.L("Pto_venta"), tipo = auth.L("Cbte_Tipo");
                        if (pto <= 0 || !TiposCbte.Contains((int)tipo)) return Result(Err(1500, "Pto_venta y Cbte_Tipo (19, 20, 21) son obligatorios"), Events());
                        string key = Store.Key("wsfex", cuit, pto, tipo);
                        long last = _st.GetLast(key);
                        string fecha = last > 0 && _st.Docs.TryGetValue(Store.Key(key, last), out var x) ? XElement.Parse(x).S("Fecha_cbte") : "";
                        return Result(new XElement(n + "FEXResult_LastCMP", new XElement(n + "Cbte_nro", last), new XElement(n + "Cbte_fecha", fecha)), Ok(), Events());
                    }
                    case "FEXGetLast_ID":
                        return Result(new XElement(n + "FEXResultGet", new XElement(n + "Id", _st.Counters.TryGetValue("fexid|" + cuit, out var id) ? id : 0)), Ok(), Events());
                    case "FEXGetCMP":
                    {
                        var q = r.Op.D("Cmp") ?? r.Op;
                        long pto = q.L("Punto_vta"), tipo = q.L("Cbte_tipo"), nro = q.L("Cbte_nro");
                        if (!_st.Docs.TryGetValue(Store.Key("wsfex", cuit, pto, tipo, nro), out var xml))
                            return Result(Err(1020, $"No existe el comprobante {tipo}-{pto}-{nro}"), Events());
                        return Result(X.Into(XElement.Parse(xml), n), Ok(), Events());
                    }
                    case "FEXGetPARAM_PtoVenta":
                    {
                        var ptos = _st.Last.Keys.Where(k => k.StartsWith(Store.Key("wsfex", cuit) + "|")).Select(k => long.Parse(k.Split('|')[2])).Distinct().OrderBy(p => p);
                        return Result(new XElement(n + "FEXResultGet", ptos.Select(p => new XElement(n + "ClsFEXResponse_PtoVenta",
                            new XElement(n + "Pve_Nro", p), new XElement(n + "Pve_Bloqueado", "N"), new XElement(n + "Pve_FchBaja", "")))), Ok(), Events());
                    }
                    case "FEXGetPARAM_Cbte_Tipo":
                        return Result(new XElement(n + "FEXResultGet", TiposCbte.Select(t => new XElement(n + "ClsFEXResponse_Cbte_Tipo",
                            new XElement(n + "Cbte_Id", t), new XElement(n + "Cbte_Ds", t == 19 ? "Factura E" : t == 20 ? "Nota de Debito E" : "Nota de Credito E"),
                            new XElement(n + "Cbte_vig_desde", "20100101"), new XElement(n + "Cbte_vig_hasta", "NULL")))), Ok(), Events());
                    case "FEXAuthorize": return Result(Authorize(n, cuit, r.Op.D("Cmp")).Concat(new object[] { Events() }).ToArray());
                    default:
                        throw new SoapFault("Client", "Operacion no soportada por WSFEXv1: " + op);
                }
            });
        }

        private object[] Authorize(XNamespace n, long cuit, XElement c)
        {
            XElement Err(int code, string msg) => new XElement(n + "FEXErr", new XElement(n + "ErrCode", code), new XElement(n + "ErrMsg", msg));
            if (c == null) return new object[] { Err(1010, "Falta Cmp") };
            long id = c.L("Id"), pto = c.L("Punto_vta"), tipo = c.L("Cbte_Tipo"), nro = c.L("Cbte_nro");
            string key = Store.Key("wsfex", cuit, pto, tipo);
            long lastId = _st.Counters.TryGetValue("fexid|" + cuit, out var li) ? li : 0;
            string motivo = null; int code = 0;
            var items = c.D("Items")?.Elements().ToList() ?? new System.Collections.Generic.List<XElement>();
            decimal sumItems = items.Sum(i => i.M("Pro_total_item"));
            // Only these fields are checked, in this order, stopping at the first failure, so only
            // one reason is ever reported; the real WSFEX also validates further fields of the
            // voucher, such as the destination country.
            if (id <= lastId) { code = 1011; motivo = $"Id ({id}) debe ser mayor al ultimo utilizado ({lastId})"; }
            else if (!TiposCbte.Contains((int)tipo)) { code = 1012; motivo = "Cbte_Tipo debe ser 19, 20 o 21"; }
            else if (pto <= 0) { code = 1013; motivo = "Punto_vta invalido"; }
            else if (nro != _st.GetLast(key) + 1) { code = 1014; motivo = $"Cbte_nro ({nro}) debe ser el siguiente al ultimo autorizado ({_st.GetLast(key)})"; }
            else if (!X.TryYmd(c.S("Fecha_cbte"), out _)) { code = 1015; motivo = "Fecha_cbte debe tener formato yyyymmdd"; }
            else if (c.L("Tipo_expo") < 1 || c.L("Tipo_expo") > 4) { code = 1016; motivo = "Tipo_expo debe ser 1, 2, 3 o 4"; }
            else if (c.S("Moneda_Id").Length == 0 || c.M("Moneda_ctz") <= 0) { code = 1017; motivo = "Moneda_Id y Moneda_ctz son obligatorios"; }
            else if (c.S("Cliente").Length == 0) { code = 1018; motivo = "Cliente es obligatorio"; }
            else if (items.Count == 0) { code = 1019; motivo = "El comprobante debe tener al menos un Item"; }
            else if (items.Any(i => Math.Abs(i.M("Pro_qty") * i.M("Pro_precio_uni") - i.M("Pro_bonificacion") - i.M("Pro_total_item")) > 0.01m))
            { code = 1021; motivo = "Pro_total_item debe ser Pro_qty x Pro_precio_uni - Pro_bonificacion"; }
            else if (Math.Abs(sumItems - c.M("Imp_total")) > 0.01m) { code = 1022; motivo = $"Imp_total ({X.Num(c.M("Imp_total"))}) debe ser la suma de los items ({X.Num(sumItems)})"; }

            bool ok = motivo == null;
            X.TryYmd(c.S("Fecha_cbte"), out var fch);
            string cae = ok ? Store.NewCae() : "", vto = ok ? X.Ymd((fch == default ? DateTime.Today : fch).AddDays(Wsfe.DiasVtoCae)) : "";
            if (ok)
            {
                _st.Counters["fexid|" + cuit] = id;
                _st.Last[key] = nro;
                var g = X.Into(c, XNamespace.None);
                g.Name = "FEXResultGet";
                g.Add(new XElement("Fecha_cbte_cae", X.Ymd(DateTime.Today)), new XElement("Fch_venc_Cae", vto), new XElement("Cae", cae),
                    new XElement("Resultado", "A"), new XElement("Motivos_Obs", ""));
                _st.Docs[Store.Key(key, nro)] = g.ToString(SaveOptions.DisableFormatting);
                _st.Save();
            }
            return new object[]
            {
                new XElement(n + "FEXResultAuth",
                    new XElement(n + "Id", id), new XElement(n + "Cuit", cuit), new XElement(n + "Cbte_tipo", tipo), new XElement(n + "Punto_vta", pto),
                    new XElement(n + "Cbte_nro", nro), new XElement(n + "Cae", cae), new XElement(n + "Fch_venc_Cae", vto), new XElement(n + "Fch_cbte", c.S("Fecha_cbte")),
                    new XElement(n + "Resultado", ok ? "A" : "R"), new XElement(n + "Reproceso", "N"), new XElement(n + "Motivos_Obs", motivo ?? "")),
                Err(code, ok ? "OK" : motivo),
            };
        }
    }
}
