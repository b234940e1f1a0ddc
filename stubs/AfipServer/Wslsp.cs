// Stands in for WSLSP (AFIP livestock settlements): grants CAE to settlements and adjustments, keeps the last number, answers its lists.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wslsp
    {
        private readonly Store _st;
        private readonly Wsaa _wsaa;
        public Wslsp(Store st, Wsaa wsaa) { _st = st; _wsaa = wsaa; }

        public static readonly XNamespace Ns = "http://serviciosjava.afip.gob.ar/wslsp/";

        /// <summary>Reference lists the consultar* operations answer: element name, then code and description.</summary>
        private static readonly Dictionary<string, (string Elem, (string, string)[] Rows)[]> Listas = new()
        {
            ["consultarProvincias"] = new[] { ("provincia", new[] { ("0", "CIUDAD AUTONOMA DE BUENOS AIRES"), ("1", "BUENOS AIRES"), ("3", "CORDOBA"), ("12", "SANTA FE") }) },
            ["consultarLocalidadesPorProvincia"] = new[] { ("localidad", new[] { ("1", "CAPITAL"), ("2", "INTERIOR") }) },
            ["consultarTiposComprobante"] = new[] { ("tipoComprobante", new[] { ("180", "Liquidacion de compra"), ("183", "Ajuste credito de liquidacion"), ("185", "Ajuste debito de liquidacion"), ("186", "Liquidacion de compra por articulo") }) },
            ["consultarOperaciones"] = new[] { ("operacion", new[] { ("1", "Compra directa"), ("2", "Consignacion") }), ("operacionPorcina", new[] { ("1", "Compra directa") }), ("operacionAvicola", new[] { ("1", "Compra directa") }) },
            ["consultarTiposLiquidacion"] = new[] { ("tipoLiquidacion", new[] { ("1", "Por cabeza"), ("2", "Por kilo vivo"), ("3", "Por kilo gancho") }) },
            ["consultarCaracteresParticipante"] = new[] { ("caracter", new[] { ("1", "Productor"), ("2", "Frigorifico"), ("3", "Consignatario") }), ("caracterPorcino", new[] { ("1", "Productor") }), ("caracterAvicola", new[] { ("1", "Productor") }) },
            ["consultarCategorias"] = new[] { ("categoria", new[] { ("1", "Novillo"), ("2", "Vaca"), ("3", "Ternero") }), ("categoriaPorcina", new[] { ("1", "Capon") }), ("categoriaAvicola", new[] { ("1", "Pollo") }) },
            ["consultarCategoriasPorMotivo"] = new[] { ("categoria", new[] { ("1", "Novillo"), ("2", "Vaca") }) },
            ["consultarMotivos"] = new[] { ("motivo", new[] { ("1", "Faena"), ("2", "Invernada") }), ("motivoPorcino", new[] { ("1", "Faena") }), ("motivoAvicola", new[] { ("1", "Faena") }) },
            ["consultarRazas"] = new[] { ("raza", new[] { ("1", "Angus"), ("2", "Hereford") }), ("razaPorcina", new[] { ("1", "Cruza") }) },
            ["consultarCortes"] = new[] { ("corte", new[] { ("1", "Media res"), ("2", "Cuarto") }), ("cortePorcino", new[] { ("1", "Media res") }) },
            ["consultarGastos"] = new[] { ("gasto", new[] { ("1", "Comision"), ("16", "Servicios de pesada") }) },
            ["consultarTributos"] = new[] { ("tributo", new[] { ("1", "Retencion IVA"), ("2", "Retencion Ganancias") }), ("tributoPorcino", new[] { ("1", "Retencion IVA") }), ("tributoAvicola", new[] { ("1", "Retencion IVA") }) },
        };

        public XElement Handle(SoapRequest r)
        {
            string op = r.ActionOp.Length > 0 ? r.ActionOp : r.OpName;
            foreach (var suf in new[] { "Request", "Req" })
                if (op.EndsWith(suf, StringComparison.Ordinal) && op.Length > suf.Length) { op = op.Substring(0, op.Length - suf.Length); break; }
            string wrapper = r.OpName.EndsWith("Request", StringComparison.Ordinal) ? r.OpName.Substring(0, r.OpName.Length - 7) + "Response" : op + "Response";
            XElement Reply(XElement respuesta) => new XElement(Ns + wrapper, respuesta);
            XElement Resp(params object[] c) => new XElement("respuesta", c);

            if (op == "dummy")
                return Reply(Resp(new XElement("appserver", "OK"), new XElement("authserver", "OK"), new XElement("dbserver", "OK")));

            var auth = r.Op?.C("auth");
            string authErr = auth == null ? "Falta el elemento auth" : _wsaa.Check(auth.S("token"), auth.S("sign"));
            if (authErr != null) return Reply(Resp(Errores(("1", authErr)), Metadata()));
            long cuit = auth.L("cuit");
            var sol = r.Op.C("solicitud");

            return _st.Locked(() =>
            {
                // Each consultar* operation answers from the fixed table above and ignores any
                // filter in the request, such as the province in consultarLocalidadesPorProvincia.
                // The real service answers from its own reference data for the filter it is given.
                if (Listas.TryGetValue(op, out var listas))
                    return Reply(Resp(listas.SelectMany(l => l.Rows.Select(x => new XElement(l.Elem, new XElement("codigo", x.Item1), new XElement("descripcion", x.Item2)))), Metadata()));
                switch (op)
                {
                    case "consultarConceptosAvicola":
                        return Reply(Resp(new[] { (1, "B", "Bonificacion por rendimiento"), (2, "P", "Penalizacion por mortandad") }
                            .Select(c => new XElement("concepto", new XElement("codigo", c.Item1), new XElement("tipo", c.Item2), new XElement("descripcion", c.Item3))), Metadata()));
                    case "consultarPuntosVenta":
                    {
                        var ptos = _st.Last.Keys.Where(k => k.StartsWith(Store.Key("wslsp", cuit) + "|")).Select(k => k.Split('|')[2]).Distinct();
                        return Reply(Resp(ptos.Select(p => new XElement("puntoVenta", new XElement("codigo", p), new XElement("descripcion", "Punto de venta " + p))), Metadata()));
                    }
                    case "consultarUltimoNroComprobantePorPtoVta":
                    {
                        long pto = sol.L("puntoVenta"), tipo = sol.L("tipoComprobante");
                        if (pto <= 0 || tipo <= 0) return Reply(Resp(Errores(("1401", "puntoVenta y tipoComprobante son obligatorios")), Metadata()));
                        return Reply(Resp(new XElement("nroComprobante", _st.GetLast(Store.Key("wslsp", cuit, pto, tipo))), Metadata()));
                    }
                    case "generarLiquidacion": return Reply(Generar(cuit, sol, false));
                    case "generarLiquidacionAvicola": return Reply(Generar(cuit, sol, true));
                    case "generarAjuste": return Reply(Ajustar(cuit, sol, false));
                    case "generarAjusteAvicola": return Reply(Ajustar(cuit, sol, true));
                    case "consultarLiquidacionPorNroComprobante":
                    case "consultarLiquidacionAvicolaPorNroComp":
                    {
                        long pto = sol.L("puntoVenta"), tipo = sol.L("tipoComprobante"), nro = sol.L("nroComprobante");
                        if (!_st.Docs.TryGetValue(Store.Key("wslsp", cuit, pto, tipo, nro), out var xml))
                            return Reply(Resp(Errores(("1402", $"No existe la liquidacion {tipo}-{pto}-{nro}")), Metadata()));
                        return Reply(XElement.Parse(xml));
                    }
                    default:
                        // Operations not handled above fault here, even when the real service
                        // offers them.
                        throw new SoapFault("Client", "Operacion no soportada por WSLSP: " + op);
                }
            });
        }

        private static XElement Errores(params (string Cod, string Desc)[] errs) =>
            new XElement("errores", errs.Select(e => new XElement("error", new XElement("codigo", e.Cod), new XElement("descripcion", e.Desc))));

        /// <summary>
        /// The server name is a fixed value and the time comes from the local clock.
        /// </summary>
        private static XElement Metadata() =>
            new XElement("metadata", new XElement("servidor", "afip-stand-in"), new XElement("fechaHora", X.DateTimeIso(DateTime.Now)));

        private XElement Generar(long cuit, XElement sol, bool avicola)
        {
            var errs = new List<(string, string)>();
            if (sol == null) return new XElement("respuesta", Errores(("1000", "Falta solicitud")), Metadata());
            var em = sol.C("emisor");
            long pto = em.L("puntoVenta"), tipo = em.L("tipoComprobante"), nro = em.L("nroComprobante");
            string key = Store.Key("wslsp", cuit, pto, tipo);
            if (pto <= 0 || tipo <= 0) errs.Add(("1001", "emisor.puntoVenta y emisor.tipoComprobante son obligatorios"));
            else if (nro != _st.GetLast(key) + 1) errs.Add(("1002", $"emisor.nroComprobante ({nro}) debe ser el siguiente al ultimo autorizado ({_st.GetLast(key)})"));
            if (sol.C("codOperacion") == null || sol.L("codOperacion") <= 0) errs.Add(("1003", "codOperacion es obligatorio"));
            var rec = sol.C("receptor");
            long cuitRec = rec?.D("cuit") != null ? rec.L("cuit") : 0;
            if (rec == null || cuitRec <= 0) errs.Add(("1004", "receptor con cuit es obligatorio"));
            if (!X.TryAnyDate(sol.C("datosLiquidacion").S("fechaComprobante"), out var fecha)) errs.Add(("1005", "datosLiquidacion.fechaComprobante es obligatoria"));
            var items = sol.Cs("itemDetalleLiquidacion").ToList();
            if (items.Count == 0) errs.Add(("1006", "Debe informar al menos un itemDetalleLiquidacion"));
            if (items.Any(i => i.L("cantidad") <= 0 || i.M("precioUnitario") < 0)) errs.Add(("1007", "Cada item debe tener cantidad mayor a cero y precioUnitario no negativo"));
            if (errs.Count > 0) return new XElement("respuesta", Errores(errs.ToArray()), Metadata());

            decimal bruto = 0, ivaBruto = 0;
            var itemsResp = new List<XElement>();
            int n = 0;
            foreach (var i in items)
            {
                decimal imp = Math.Round(i.L("cantidad") * i.M("precioUnitario"), 2), iva = Math.Round(imp * i.M("alicuotaIVA") / 100m, 2);
                bruto += imp; ivaBruto += iva;
                itemsResp.Add(new XElement("itemDetalleLiquidacion", new XElement("nroItem", ++n), new XElement("cuitCliente", i.L("cuitCliente")),
                    new XElement("codCategoria", i.L("codCategoria")), new XElement("cantidad", i.L("cantidad")),
                    new XElement("tipoLiquidacion", i.L("tipoLiquidacion")), new XElement("precioUnitario", X.Num(i.M("precioUnitario"))),
                    new XElement("alicuotaIVA", X.Num(i.M("alicuotaIVA"))), new XElement("importeBruto", X.Num(imp)),
                    new XElement("importeIVA", X.Num(iva)), new XElement("importeTotal", X.Num(imp + iva))));
            }
            var gastos = sol.Cs("gasto").ToList();
            decimal totGastos = gastos.Sum(g => g.M("importe")), ivaGastos = Math.Round(gastos.Sum(g => g.M("importe") * g.M("alicuotaIVA") / 100m), 2);
            decimal totTrib = sol.Cs("tributo").Sum(t => t.M("importe"));
            decimal neto = bruto + ivaBruto - totGastos - ivaGastos - totTrib;

            string cae = Store.NewCae();
            var cab = new XElement("cabecera", new XElement("codOperacion", sol.L("codOperacion")), new XElement("cae", cae),
                new XElement("fechaVencimientoCae", X.Date(fecha.AddDays(Wsfe.DiasVtoCae))),
                new XElement("nroCodigoBarras", $"{cuit}{tipo:000}{pto:00000}{cae}"), new XElement("fechaProcesoAFIP", X.Date(DateTime.Today)));
            // The issuer's razonSocial and the receiver's nombre are built as "CUIT" followed by
            // the number, where the real service gives the names it holds for those CUITs.
            var resp = new XElement("respuesta", cab,
                new XElement("emisor", new XElement("puntoVenta", pto), new XElement("tipoComprobante", tipo), new XElement("nroComprobante", nro),
                    new XElement("codCaracter", em.L("codCaracter")), new XElement("razonSocial", "CUIT " + cuit), new XElement("nroRUCA", em.L("nroRUCA"))),
                new XElement("receptor", new XElement("cuit", cuitRec), new XElement("nombre", "CUIT " + cuitRec), new XElement("codCaracter", rec.L("codCaracter"))),
                itemsResp,
                gastos.Select(g => new XElement("gasto", new XElement("codGasto", g.L("codGasto")), new XElement("importe", X.Num(g.M("importe"))),
                    new XElement("alicuotaIVA", X.Num(g.M("alicuotaIVA"))))),
                new XElement("datosAdicionales", sol.S("datosAdicionales")),
                new XElement("resumenTotales", new XElement("importeBruto", X.Num(bruto)), new XElement("importeIVASobreBruto", X.Num(ivaBruto)),
                    new XElement("importeTotalGastos", X.Num(totGastos)), new XElement("importeIVASobreGastos", X.Num(ivaGastos)),
                    new XElement("importeTotalTributos", X.Num(totTrib)), new XElement("importeTotalNeto", X.Num(neto))),
                new XElement("pdf", Convert.ToBase64String(Pdf($"Liquidacion {tipo}-{pto:0000}-{nro:00000000}", $"CAE {cae}", $"Neto {X.Num(neto)}"))),
                Metadata());
            _st.Last[key] = nro;
            _st.Docs[Store.Key(key, nro)] = resp.ToString(SaveOptions.DisableFormatting);
            _st.Save();
            return resp;
        }

        private XElement Ajustar(long cuit, XElement sol, bool avicola)
        {
            if (sol == null) return new XElement("respuesta", Errores(("1000", "Falta solicitud")), Metadata());
            var em = sol.C("emisor");
            var aj = em.C("comprobanteAAjustar");
            long pto = em.L("puntoVenta"), nro = em.L("nroComprobante");
            long tipoAj = aj.L("tipoComprobante"), ptoAj = aj.L("puntoVenta"), nroAj = aj.L("nroComprobante");
            string tipoAjuste = sol.S("tipoAjuste");
            var errs = new List<(string, string)>();
            if (!_st.Docs.TryGetValue(Store.Key("wslsp", cuit, ptoAj, tipoAj, nroAj), out var original))
                errs.Add(("1101", $"El comprobante a ajustar {tipoAj}-{ptoAj}-{nroAj} no existe"));
            long tipo = tipoAjuste == "D" ? 185 : 183;
            string key = Store.Key("wslsp", cuit, pto, tipo);
            if (tipoAjuste != "C" && tipoAjuste != "D") errs.Add(("1102", "tipoAjuste debe ser C o D"));
            if (nro != _st.GetLast(key) + 1) errs.Add(("1103", $"emisor.nroComprobante ({nro}) debe ser el siguiente al ultimo autorizado ({_st.GetLast(key)})"));
            if (!sol.Cs("itemDetalleAjusteLiquidacion").Any() && sol.C("ajusteFinanciero") == null)
                errs.Add(("1104", "Debe informar items a ajustar o un ajuste financiero"));
            if (errs.Count > 0) return new XElement("respuesta", Errores(errs.ToArray()), Metadata());

            X.TryAnyDate(sol.S("fechaComprobante"), out var fecha);
            if (fecha == default) fecha = DateTime.Today;
            string cae = Store.NewCae();
            var orig = XElement.Parse(original);
            var resp = new XElement("respuesta",
                new XElement("cabecera", new XElement("cae", cae), new XElement("fechaVencimientoCae", X.Date(fecha.AddDays(Wsfe.DiasVtoCae))),
                    new XElement("nroCodigoBarras", $"{cuit}{tipo:000}{pto:00000}{cae}"), new XElement("fechaProcesoAFIP", X.Date(DateTime.Today))),
                new XElement("ajuste", new XElement("tipoAjuste", tipoAjuste), new XElement("modoAjuste", sol.C("ajusteFinanciero") != null ? "F" : "I"),
                    new XElement("comprobanteAjustado", new XElement("tipoComprobante", tipoAj), new XElement("puntoVenta", ptoAj), new XElement("nroComprobante", nroAj))),
                new XElement("emisor", new XElement("puntoVenta", pto), new XElement("tipoComprobante", tipo), new XElement("nroComprobante", nro),
                    new XElement("razonSocial", "CUIT " + cuit)),
                orig.C("receptor"),
                new XElement("datosAdicionales", sol.S("datosAdicionales")),
                new XElement("pdf", Convert.ToBase64String(Pdf($"Ajuste {tipoAjuste} {tipo}-{pto:0000}-{nro:00000000}", $"Ajusta {tipoAj}-{ptoAj}-{nroAj}", $"CAE {cae}"))),
                Metadata());
            _st.Last[key] = nro;
            _st.Docs[Store.Key(key, nro)] = resp.ToString(SaveOptions.DisableFormatting);
            _st.Save();
            return resp;
        }

        /// <summary>A one-page PDF with a few lines of text, the document the settlement operations hand back.</summary>
        public static byte[] Pdf(params string[] lines)
        {
            var text = new StringBuilder("BT /F1 12 Tf 50 780 Td 16 TL");
            foreach (var l in lines) text.Append(" (" + l.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)") + ") '");
            text.Append(" ET");
            var objs = new[]
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                "<< /Type /Pages /Kids [3 0 R] /Count 1 >>",
                "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Contents 4 0 R /Resources << /Font << /F1 5 0 R >> >> >>",
                $"<< /Length {text.Length} >>\nstream\n{text}\nendstream",
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica >>",
            };
            var sb = new StringBuilder("%PDF-1.4\n");
            var offs = new List<int>();
            for (int i = 0; i < objs.Length; i++) { offs.Add(sb.Length); sb.Append($"{i + 1} 0 obj\n{objs[i]}\nendobj\n"); }
            int xref = sb.Length;
            sb.Append($"xref\n0 {objs.Length + 1}\n0000000000 65535 f \n");
            foreach (var o in offs) sb.Append($"{o:0000000000} 00000 n \n");
            sb.Append($"trailer\n<< /Size {objs.Length + 1} /Root 1 0 R >>\nstartxref\n{xref}\n%%EOF\n");
            return Encoding.ASCII.GetBytes(sb.ToString());
        }
    }
}
