// Stands in for WSFEv1 (AFIP electronic invoicing): grants CAE and CAEA, keeps the last number per point of sale and voucher type.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wsfe
    {
        private readonly Store _st;
        private readonly Wsaa _wsaa;
        public Wsfe(Store st, Wsaa wsaa) { _st = st; _wsaa = wsaa; }

        /// <summary>Days a granted CAE stays valid after the voucher date.</summary>
        public const int DiasVtoCae = 10;

        private static readonly (int Id, string Desc)[] TiposCbte =
        {
            (1, "Factura A"), (2, "Nota de Debito A"), (3, "Nota de Credito A"), (4, "Recibo A"),
            (6, "Factura B"), (7, "Nota de Debito B"), (8, "Nota de Credito B"), (9, "Recibo B"),
            (11, "Factura C"), (12, "Nota de Debito C"), (13, "Nota de Credito C"), (15, "Recibo C"),
            (51, "Factura M"), (52, "Nota de Debito M"), (53, "Nota de Credito M"),
            (201, "Factura de Credito electronica MiPyMEs A"), (206, "Factura de Credito electronica MiPyMEs B"),
        };
        private static readonly (string Id, string Desc)[] Monedas = { ("PES", "Pesos Argentinos"), ("DOL", "Dolar Estadounidense"), ("060", "Euro") };
        private static readonly (int Id, string Desc)[] Tributos = { (1, "Impuestos nacionales"), (2, "Impuestos provinciales"), (3, "Impuestos municipales"), (4, "Impuestos Internos"), (99, "Otro") };
        private static readonly (int Id, string Desc)[] Ivas = { (3, "0%"), (4, "10.5%"), (5, "21%"), (6, "27%"), (8, "5%"), (9, "2.5%") };
        private static readonly (int Id, string Desc)[] Docs = { (80, "CUIT"), (86, "CUIL"), (96, "DNI"), (99, "Doc. (Otro)") };
        private static readonly (int Id, string Desc)[] Conceptos = { (1, "Producto"), (2, "Servicios"), (3, "Productos y Servicios") };
        private static readonly (string Id, string Desc)[] Opcionales = { ("2101", "Excepcion computo IVA Credito Fiscal"), ("27", "Transferencia") };

        public XElement Handle(SoapRequest r)
        {
            XNamespace n = r.Ns;
            string op = r.OpName;
            XElement Result(params object[] content) =>
                new XElement(n + (op + "Response"), new XElement(n + (op + "Result"), content));

            // Always reports all three servers as OK, whereas the real FEDummy reports their
            // actual state.
            if (op == "FEDummy")
                return Result(new XElement(n + "AppServer", "OK"), new XElement(n + "DbServer", "OK"), new XElement(n + "AuthServer", "OK"));

            var auth = r.Op.D("Auth");
            string authErr = auth == null ? "Falta el elemento Auth" : _wsaa.Check(auth.S("Token"), auth.S("Sign"));
            if (authErr != null) return Result(Errors(n, (600, authErr)));
            long cuit = auth.L("Cuit");
            // Any positive CUIT passes with any valid ticket, while the real service rejects a
            // CUIT that the ticket's certificate does not represent.
            if (cuit <= 0) return Result(Errors(n, (601, "CUIT informada no valida")));

            return _st.Locked(() =>
            {
                switch (op)
                {
                    case "FECompUltimoAutorizado":
                    {
                        long pto = r.Op.L("PtoVta"), tipo = r.Op.L("CbteTipo");
                        if (pto <= 0 || tipo <= 0) return Result(Errors(n, (10015, "PtoVta y CbteTipo son obligatorios")));
                        return Result(new XElement(n + "PtoVta", pto), new XElement(n + "CbteTipo", tipo),
                            new XElement(n + "CbteNro", _st.GetLast(Store.Key("wsfe", cuit, pto, tipo))));
                    }
                    case "FECAESolicitar": return Result(Solicitar(n, cuit, r.Op, false));
                    case "FECAEARegInformativo": return Result(Solicitar(n, cuit, r.Op, true));
                    case "FECompConsultar":
                    {
                        var q = r.Op.D("FeCompConsReq") ?? r.Op;
                        long pto = q.L("PtoVta"), tipo = q.L("CbteTipo"), nro = q.L("CbteNro");
                        if (!_st.Docs.TryGetValue(Store.Key("wsfe", cuit, pto, tipo, nro), out var xml))
                            return Result(Errors(n, (602, $"No existen datos en nuestros registros para los parametros ingresados (PtoVta {pto}, CbteTipo {tipo}, CbteNro {nro})")));
                        return Result(X.Into(XElement.Parse(xml), n));
                    }
                    case "FECompTotXRequest":
                        return Result(new XElement(n + "RegXReq", 250));
                    case "FECAEASolicitar": return Caea(n, cuit, r.Op, Result, true);
                    case "FECAEAConsultar": return Caea(n, cuit, r.Op, Result, false);
                    case "FECAEASinMovimientoInformar":
                    {
                        long pto = r.Op.L("PtoVta"); string caea = r.Op.S("CAEA");
                        bool existe = _st.Docs.Keys.Any(k => k.StartsWith(Store.Key("caea", cuit) + "|") && XElement.Parse(_st.Docs[k]).S("CAEA") == caea);
                        if (!existe) return Result(Errors(n, (1503, "El CAEA " + caea + " no fue otorgado a la CUIT " + cuit)));
                        return Result(new XElement(n + "CAEA", caea), new XElement(n + "PtoVta", pto),
                            new XElement(n + "Resultado", "A"), new XElement(n + "FchProceso", X.Ymd(DateTime.Today)));
                    }
                    // These parameter operations answer short fixed lists with a fixed start date,
                    // whereas the real service returns the full AFIP tables with their actual
                    // validity dates.
                    case "FEParamGetTiposCbte": return Result(Lista(n, "CbteTipo", TiposCbte.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetTiposMonedas": return Result(Lista(n, "Moneda", Monedas.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetTiposTributos": return Result(Lista(n, "TributoTipo", Tributos.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetTiposIva": return Result(Lista(n, "IvaTipo", Ivas.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetTiposDoc": return Result(Lista(n, "DocTipo", Docs.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetTiposConcepto": return Result(Lista(n, "ConceptoTipo", Conceptos.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetTiposOpcional": return Result(Lista(n, "OpcionalTipo", Opcionales.Select(t => ((object)t.Id, t.Desc))));
                    case "FEParamGetPtosVenta":
                    {
                        var ptos = _st.Last.Keys.Where(k => k.StartsWith(Store.Key("wsfe", cuit) + "|")).Select(k => long.Parse(k.Split('|')[2])).Distinct().OrderBy(p => p);
                        return Result(new XElement(n + "ResultGet", ptos.Select(p => new XElement(n + "PtoVenta",
                            new XElement(n + "Nro", p), new XElement(n + "EmisionTipo", "CAE"), new XElement(n + "Bloqueado", "N"), new XElement(n + "FchBaja", "NULL")))));
                    }
                    default:
                        throw new SoapFault("Client", "Operacion no soportada por WSFEv1: " + op);
                }
            });
        }

        private static XElement Errors(XNamespace n, params (int Code, string Msg)[] errs) =>
            new XElement(n + "Errors", errs.Select(e => new XElement(n + "Err", new XElement(n + "Code", e.Code), new XElement(n + "Msg", e.Msg))));

        private static XElement Lista(XNamespace n, string item, IEnumerable<(object Id, string Desc)> rows) =>
            new XElement(n + "ResultGet", rows.Select(t => new XElement(n + item,
                new XElement(n + "Id", t.Id), new XElement(n + "Desc", t.Desc),
                new XElement(n + "FchDesde", "20100101"), new XElement(n + "FchHasta", "NULL"))));

        /// <summary>FECAESolicitar and FECAEARegInformativo: checks every detail and grants (or takes note of) it.</summary>
        private object[] Solicitar(XNamespace n, long cuit, XElement op, bool conCaea)
        {
            var cab = op.D("FeCabReq");
            if (cab == null) return new object[] { Errors(n, (10000, "Falta FeCabReq")) };
            long pto = cab.L("PtoVta"), tipo = cab.L("CbteTipo"), cant = cab.L("CantReg");
            var dets = (op.D("FeDetReq")?.Elements() ?? Enumerable.Empty<XElement>()).ToList();
            var cabErrs = new List<(int, string)>();
            if (pto <= 0 || pto > 99998) cabErrs.Add((10001, "PtoVta invalido"));
            if (!TiposCbte.Any(t => t.Id == tipo)) cabErrs.Add((10007, "CbteTipo " + tipo + " no valido"));
            if (cant != dets.Count || dets.Count == 0) cabErrs.Add((10002, $"CantReg ({cant}) no coincide con los registros de FeDetReq ({dets.Count})"));

            string key = Store.Key("wsfe", cuit, pto, tipo);
            var detResps = new List<XElement>();
            int aprobados = 0;
            foreach (var d in dets)
            {
                var obs = cabErrs.Count > 0 ? new List<(int, string)>() : Validar(d, _st.GetLast(key), conCaea, cuit);
                long desde = d.L("CbteDesde"), hasta = d.L("CbteHasta");
                bool ok = cabErrs.Count == 0 && obs.Count == 0;
                var resp = new XElement(n + (conCaea ? "FECAEADetResponse" : "FECAEDetResponse"),
                    new XElement(n + "Concepto", d.L("Concepto")), new XElement(n + "DocTipo", d.L("DocTipo")), new XElement(n + "DocNro", d.L("DocNro")),
                    new XElement(n + "CbteDesde", desde), new XElement(n + "CbteHasta", hasta), new XElement(n + "CbteFch", d.S("CbteFch")),
                    new XElement(n + "Resultado", ok ? "A" : "R"));
                if (ok)
                {
                    aprobados++;
                    X.TryYmd(d.S("CbteFch"), out var fch);
                    if (fch == default) fch = DateTime.Today;
                    string cae = conCaea ? d.S("CAEA") : Store.NewCae();
                    string vto = X.Ymd(fch.AddDays(DiasVtoCae));
                    if (conCaea) resp.Add(new XElement(n + "CAEA", cae));
                    else resp.Add(new XElement(n + "CAE", cae), new XElement(n + "CAEFchVto", vto));
                    _st.Last[key] = hasta;
                    for (long nro = desde; nro <= hasta; nro++)
                        _st.Docs[Store.Key(key, nro)] = Consulta(d, pto, tipo, nro, cae, conCaea ? "CAEA" : "CAE", vto).ToString(SaveOptions.DisableFormatting);
                }
                else
                {
                    if (conCaea) resp.Add(new XElement(n + "CAEA", d.S("CAEA")));
                    else resp.Add(new XElement(n + "CAE", ""), new XElement(n + "CAEFchVto", ""));
                    if (obs.Count > 0)
                        resp.Add(new XElement(n + "Observaciones", obs.Select(o => new XElement(n + "Obs", new XElement(n + "Code", o.Item1), new XElement(n + "Msg", o.Item2)))));
                }
                detResps.Add(resp);
            }
            if (aprobados > 0) _st.Save();
            string resultado = aprobados == dets.Count && dets.Count > 0 && cabErrs.Count == 0 ? "A" : aprobados == 0 ? "R" : "P";
            var result = new List<object>
            {
                new XElement(n + "FeCabResp", new XElement(n + "Cuit", cuit), new XElement(n + "PtoVta", pto), new XElement(n + "CbteTipo", tipo),
                    new XElement(n + "FchProceso", DateTime.Now.ToString("yyyyMMddHHmmss")), new XElement(n + "CantReg", dets.Count),
                    new XElement(n + "Resultado", resultado), new XElement(n + "Reproceso", "N")),
                new XElement(n + "FeDetResp", detResps),
            };
            if (cabErrs.Count > 0) result.Add(Errors(n, cabErrs.ToArray()));
            return result.ToArray();
        }

        /// <summary>The rules a detail must keep; each broken one is an observation and the detail is rejected.</summary>
        private List<(int, string)> Validar(XElement d, long ultimo, bool conCaea, long cuit)
        {
            var obs = new List<(int, string)>();
            long concepto = d.L("Concepto"), desde = d.L("CbteDesde"), hasta = d.L("CbteHasta");
            if (concepto < 1 || concepto > 3) obs.Add((10016, "Concepto debe ser 1, 2 o 3"));
            if (d.L("DocTipo") <= 0) obs.Add((10015, "DocTipo obligatorio"));
            if (desde != ultimo + 1) obs.Add((10016, $"CbteDesde ({desde}) debe ser el siguiente al ultimo autorizado ({ultimo})"));
            if (hasta < desde) obs.Add((10017, "CbteHasta no puede ser menor que CbteDesde"));
            string fchS = d.S("CbteFch");
            if (fchS.Length > 0)
            {
                if (!X.TryYmd(fchS, out var fch)) obs.Add((10036, "CbteFch debe tener formato yyyymmdd"));
                else if (!conCaea && Math.Abs((fch - DateTime.Today).TotalDays) > (concepto == 1 ? 5 : 10))
                    obs.Add((10016, "CbteFch fuera del rango permitido respecto de la fecha de envio"));
            }
            if (concepto == 2 || concepto == 3)
                foreach (var f in new[] { "FchServDesde", "FchServHasta", "FchVtoPago" })
                    if (!X.TryYmd(d.S(f), out _)) obs.Add((10035, f + " es obligatorio para servicios (yyyymmdd)"));
            decimal total = d.M("ImpTotal"), suma = d.M("ImpTotConc") + d.M("ImpNeto") + d.M("ImpOpEx") + d.M("ImpTrib") + d.M("ImpIVA");
            if (Math.Abs(total - suma) > 0.01m)
                obs.Add((10048, $"ImpTotal ({X.Num(total)}) debe ser la suma de ImpTotConc, ImpNeto, ImpOpEx, ImpTrib e ImpIVA ({X.Num(suma)})"));
            var ivas = d.D("Iva")?.Elements().ToList() ?? new List<XElement>();
            if (ivas.Count > 0 && Math.Abs(ivas.Sum(a => a.M("Importe")) - d.M("ImpIVA")) > 0.01m)
                obs.Add((10051, "La suma de Iva/AlicIva/Importe debe ser igual a ImpIVA"));
            if (ivas.Count == 0 && d.M("ImpIVA") != 0) obs.Add((10018, "ImpIVA informado sin detalle de Iva"));
            var tribs = d.D("Tributos")?.Elements().ToList() ?? new List<XElement>();
            if (Math.Abs(tribs.Sum(t => t.M("Importe")) - d.M("ImpTrib")) > 0.01m)
                obs.Add((10029, "La suma de Tributos/Tributo/Importe debe ser igual a ImpTrib"));
            if (d.S("MonId").Length == 0 || d.M("MonCotiz") <= 0) obs.Add((10039, "MonId y MonCotiz son obligatorios"));
            if (conCaea)
            {
                string caea = d.S("CAEA");
                bool existe = _st.Docs.Keys.Any(k => k.StartsWith(Store.Key("caea", cuit) + "|") && XElement.Parse(_st.Docs[k]).S("CAEA") == caea);
                if (!existe) obs.Add((1503, "El CAEA " + caea + " no fue otorgado a la CUIT " + cuit));
            }
            return obs;
        }

        /// <summary>What FECompConsultar answers for one authorized voucher.</summary>
        private static XElement Consulta(XElement d, long pto, long tipo, long nro, string cod, string emision, string vto)
        {
            var g = new XElement("ResultGet");
            foreach (var f in new[] { "Concepto", "DocTipo", "DocNro" }) g.Add(new XElement(f, d.S(f)));
            g.Add(new XElement("CbteDesde", nro), new XElement("CbteHasta", nro));
            foreach (var f in new[] { "CbteFch", "ImpTotal", "ImpTotConc", "ImpNeto", "ImpOpEx", "ImpTrib", "ImpIVA", "FchServDesde", "FchServHasta", "FchVtoPago", "MonId", "MonCotiz" })
                if (d.S(f).Length > 0) g.Add(new XElement(f, d.S(f)));
            foreach (var f in new[] { "CbtesAsoc", "Tributos", "Iva", "Opcionales" })
                if (d.D(f) != null) g.Add(X.Into(d.D(f), XNamespace.None));
            g.Add(new XElement("Resultado", "A"), new XElement("CodAutorizacion", cod), new XElement("EmisionTipo", emision),
                new XElement("FchVto", vto), new XElement("FchProceso", DateTime.Now.ToString("yyyyMMddHHmmss")),
                new XElement("PtoVta", pto), new XElement("CbteTipo", tipo));
            return g;
        }

        /// <summary>FECAEASolicitar grants one CAEA per CUIT, period and half-month; FECAEAConsultar reads it back.</summary>
        private XElement Caea(XNamespace n, long cuit, XElement op, Func<object[], XElement> result, bool solicitar)
        {
            long periodo = op.L("Periodo"), orden = op.L("Orden");
            int anio = (int)(periodo / 100), mes = (int)(periodo % 100);
            if (anio < 2000 || mes < 1 || mes > 12) return result(new object[] { Errors(n, (1501, "Periodo debe tener formato yyyymm")) });
            if (orden != 1 && orden != 2) return result(new object[] { Errors(n, (1502, "Orden debe ser 1 o 2")) });
            string key = Store.Key("caea", cuit, periodo, orden);
            if (_st.Docs.TryGetValue(key, out var xml))
            {
                if (solicitar) return result(new object[] { X.Into(XElement.Parse(xml), n), Errors(n, (15008, "Ya existe un CAEA otorgado para el periodo y orden")) });
                return result(new object[] { X.Into(XElement.Parse(xml), n) });
            }
            if (!solicitar) return result(new object[] { Errors(n, (602, "No existe el CAEA solicitado.")) });
            var desde = new DateTime(anio, mes, orden == 1 ? 1 : 16);
            var hasta = orden == 1 ? new DateTime(anio, mes, 15) : new DateTime(anio, mes, DateTime.DaysInMonth(anio, mes));
            var g = new XElement("ResultGet",
                new XElement("CAEA", Store.NewCae()), new XElement("Periodo", periodo), new XElement("Orden", orden),
                new XElement("FchVigDesde", X.Ymd(desde)), new XElement("FchVigHasta", X.Ymd(hasta)),
                new XElement("FchTopeInf", X.Ymd(hasta.AddDays(8))), new XElement("FchProceso", DateTime.Now.ToString("yyyyMMddHHmmss")));
            _st.Docs[key] = g.ToString(SaveOptions.DisableFormatting);
            _st.Save();
            return result(new object[] { X.Into(g, n) });
        }
    }
}
