// Stands in for WSREMCARNE (AFIP electronic meat delivery notes): numbers and authorizes remitos, records their reception, answers its lists.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace AfipServer
{
    public class Wsremcarne
    {
        private readonly Store _st;
        private readonly Wsaa _wsaa;
        public Wsremcarne(Store st, Wsaa wsaa) { _st = st; _wsaa = wsaa; }

        public static readonly XNamespace Ns = "http://ar.gob.afip.wsremcarne/RemCarneService/";

        /// <summary>Reply wrapper and return element per operation, as the clients read them.</summary>
        private static readonly Dictionary<string, (string Wrapper, string Return)> Shapes = new()
        {
            ["generarRemito"] = ("generarRemitoResponse", "generarRemitoReturn"),
            ["anularRemito"] = ("anularRemitoResponse", "anularRemitoReturn"),
            ["registrarRecepcion"] = ("registrarRecepcionResponse", "registrarRecepcionReturn"),
            ["consultarUltimoRemitoEmitido"] = ("consultarUltimoRemitoEmitidoResponse", "consultarUltimoRemitoReturn"),
            ["consultarRemito"] = ("consultarRemitoResponse", "consultarRemitoReturn"),
            ["consultarRemitosEmisor"] = ("consultarRemitosEmisorResponse", "consultarRemitosReturn"),
            ["consultarRemitosReceptor"] = ("consultarRemitosReceptorResponse", "consultarRemitosReturn"),
            ["consultarTiposComprobante"] = ("consultarTiposComprobanteResponse", "consultarTiposComprobanteReturn"),
            ["consultarTiposEstado"] = ("consultarTiposEstadoResponse", "consultarTiposEstadoReturn"),
            ["consultarTiposCategoriaEmisor"] = ("consultarTiposCategoriaEmisorResponse", "consultarCategoriasEmisorReturn"),
            ["consultarTiposCategoriaReceptor"] = ("consultarTiposCategoriaReceptorResponse", "consultarCategoriasReceptorReturn"),
            ["consultarTiposContingencia"] = ("consultarTiposContingenciaResponse", "consultarTiposContingenciaReturn"),
            ["consultarCodigosDomicilio"] = ("consultarCodigosDomicilioResponse", "consultarCodigosDomicilioReturn"),
            ["consultarPuntosEmision"] = ("consultarPuntosEmisionResponse", "consultarPuntosEmisionReturn"),
            ["consultarProvincias"] = ("consultarProvinciasResponse", "consultarProvinciasReturn"),
            ["consultarGruposCarne"] = ("consultarGruposCarneResponse", "consultarGruposCarneReturn"),
            ["consultarTiposCarne"] = ("consultarTiposCarneResponse", "consultarTiposCarneReturn"),
        };

        private static readonly (string, string)[] Estados = { ("PEN", "Pendiente"), ("ACE", "Aceptado"), ("ACP", "Aceptado parcial"), ("NAC", "No aceptado"), ("ANU", "Anulado") };
        private static readonly (string, string)[] CategoriasEmisor = { ("5", "Establecimiento de produccion primaria"), ("6", "Frigorifico"), ("7", "Distribuidor") };
        private static readonly (string, string)[] CategoriasReceptor = { ("8", "Carniceria"), ("9", "Comercio minorista"), ("10", "Frigorifico") };
        private static readonly (string, string)[] TiposComprobante = { ("995", "Remito electronico carnico") };
        private static readonly (string, string)[] Contingencias = { ("1", "Desperfecto del vehiculo"), ("2", "Otro") };
        /// <summary>
        /// Only four provinces are listed here, whereas the real service's consultarProvincias
        /// returns every province of the country. Any other province code a client sends or expects
        /// is unknown to this stub.
        /// </summary>
        private static readonly (string, string)[] Provincias = { ("0", "CIUDAD AUTONOMA DE BUENOS AIRES"), ("1", "BUENOS AIRES"), ("3", "CORDOBA"), ("12", "SANTA FE") };
        private static readonly Dictionary<string, (string Desc, (string, string)[] Tipos)> Grupos = new()
        {
            ["BOV"] = ("Bovino", new[] { ("BOV01", "Media res bovina"), ("BOV02", "Cuarto delantero"), ("BOV03", "Cuarto trasero") }),
            ["POR"] = ("Porcino", new[] { ("POR01", "Media res porcina") }),
        };

        public XElement Handle(SoapRequest r)
        {
            string op = r.ActionOp.Length > 0 ? r.ActionOp : r.OpName;
            if (op.EndsWith("Request", StringComparison.Ordinal)) op = op.Substring(0, op.Length - 7);
            // The dummy check always answers OK for the application, authentication and database
            // servers without testing anything, whereas the real service reports the actual state
            // of each of its components.
            if (op == "dummy" || (op.Length == 0 && r.Op == null))
                return new XElement(Ns + "dummyResponse", new XElement("dummyReturn",
                    new XElement("appserver", "OK"), new XElement("authserver", "OK"), new XElement("dbserver", "OK")));
            if (!Shapes.TryGetValue(op, out var shape)) throw new SoapFault("Client", "Operacion no soportada por WSREMCARNE: " + op);
            XElement Reply(params object[] c) => new XElement(Ns + shape.Wrapper, new XElement(shape.Return, c));

            var auth = r.Op.C("authRequest");
            string authErr = auth == null ? "Falta authRequest" : _wsaa.Check(auth.S("token"), auth.S("sign"));
            if (authErr != null) return Reply(Errores(("1", authErr)));
            long cuit = auth.L("cuitRepresentada");
            var o = r.Op;

            return _st.Locked(() =>
            {
                switch (op)
                {
                    case "consultarTiposEstado": return Reply(Lista("arrayTiposEstado", "codigoDescripcionString", Estados));
                    case "consultarTiposCategoriaEmisor": return Reply(Lista("arrayCategoriasEmisor", "codigoDescripcion", CategoriasEmisor));
                    case "consultarTiposCategoriaReceptor": return Reply(Lista("arrayCategoriasReceptor", "codigoDescripcion", CategoriasReceptor));
                    case "consultarTiposComprobante": return Reply(Lista("arrayTiposComprobante", "codigoDescripcion", TiposComprobante));
                    case "consultarTiposContingencia": return Reply(Lista("arrayTiposContingencia", "codigoDescripcion", Contingencias));
                    case "consultarProvincias": return Reply(Lista("arrayProvincias", "codigoDescripcion", Provincias));
                    case "consultarGruposCarne": return Reply(Lista("arrayGruposCarne", "codigoDescripcionString", Grupos.Select(g => (g.Key, g.Value.Desc)).ToArray()));
                    case "consultarTiposCarne":
                        return Grupos.TryGetValue(o.S("codGrupoCarne"), out var grupo)
                            ? Reply(Lista("arrayTiposCarne", "codigoDescripcionString", grupo.Tipos))
                            : Reply(Errores(("10", "codGrupoCarne inexistente: " + o.S("codGrupoCarne"))));
                    case "consultarCodigosDomicilio":
                    {
                        long titular = o.L("cuitTitularDomicilio");
                        if (!Wspci.CuitValido(titular)) return Reply(Errores(("11", "cuitTitularDomicilio invalida")));
                        // Any CUIT that passes the check gets the same single entry with code 1
                        // and a made-up description. The real service returns the domiciles
                        // actually registered for that CUIT.
                        return Reply(Lista("arrayDomicilios", "codigoDescripcion", new[] { ("1", "Domicilio fiscal de " + titular) }));
                    }
                    case "consultarPuntosEmision":
                    {
                        // Emission points are taken from the keys of remitos this stub has already
                        // numbered for the represented CUIT, not from a registry of enabled points
                        // as in the real service. An issuer with no remitos yet therefore gets an
                        // empty list.
                        var ptos = _st.Last.Keys.Where(k => k.StartsWith(Store.Key("remcarne", cuit) + "|")).Select(k => k.Split('|')[2]).Distinct();
                        return Reply(Lista("arrayPuntosEmision", "codigoDescripcion", ptos.Select(p => (p, "Punto de emision " + p)).ToArray()));
                    }
                    case "generarRemito": return Reply(Generar(cuit, o));
                    case "anularRemito":
                    {
                        var rem = Buscar(cuit, o.L("codRemito"));
                        if (rem == null) return Reply(Errores(("20", "No existe el remito " + o.L("codRemito"))));
                        rem.SetElementValue("estadoActual", "ANU");
                        Guardar(rem);
                        return Reply(new XElement("codRemito", rem.L("codRemito")), new XElement("estado", "ANU"), new XElement("resultado", "A"));
                    }
                    case "registrarRecepcion":
                    {
                        var rem = Buscar(null, o.L("codRemito"));
                        string estado = o.S("estado");
                        if (rem == null) return Reply(new XElement("resultado", "R"), Errores(("20", "No existe el remito " + o.L("codRemito"))));
                        if (rem.L("cuitReceptor") != 0 && rem.L("cuitReceptor") != cuit)
                            return Reply(new XElement("resultado", "R"), Errores(("21", "La CUIT " + cuit + " no es receptora del remito")));
                        if (!new[] { "ACE", "ACP", "NAC" }.Contains(estado))
                            return Reply(new XElement("resultado", "R"), Errores(("22", "estado debe ser ACE, ACP o NAC")));
                        rem.SetElementValue("estadoActual", estado);
                        Guardar(rem);
                        return Reply(new XElement("codRemito", rem.L("codRemito")), new XElement("estado", estado), new XElement("resultado", "A"));
                    }
                    case "consultarUltimoRemitoEmitido":
                    {
                        long tipo = o.L("tipoComprobante"), pto = o.L("puntoEmision");
                        long nro = _st.GetLast(Store.Key("remcarne", cuit, pto, tipo));
                        var rem = nro == 0 ? null : _st.Docs.Values.Select(XElement.Parse).FirstOrDefault(x =>
                            x.L("cuitEmisor") == cuit && x.L("puntoEmision") == pto && x.L("tipoComprobante") == tipo && x.D("datosEmision").L("nroRemito") == nro);
                        return rem == null ? Reply(new XElement("idReq", 0), Observaciones(("30", "No hay remitos emitidos para el punto de emision y tipo"))) : Reply(Consulta(rem));
                    }
                    case "consultarRemito":
                    {
                        var rem = o.L("codRemito") > 0 ? Buscar(null, o.L("codRemito"))
                            : _st.Docs.Values.Select(XElement.Parse).FirstOrDefault(x => (o.L("idReq") > 0 && x.L("idReq") == o.L("idReq") && x.L("cuitEmisor") == cuit)
                                || (x.L("cuitEmisor") == (o.L("cuitEmisor") > 0 ? o.L("cuitEmisor") : cuit) && x.L("puntoEmision") == o.L("puntoEmision")
                                    && x.L("tipoComprobante") == o.L("tipoComprobante") && x.D("datosEmision").L("nroRemito") == o.L("nroComprobante")));
                        return rem == null ? Reply(Errores(("20", "No existe el remito"))) : Reply(Consulta(rem));
                    }
                    case "consultarRemitosEmisor":
                    case "consultarRemitosReceptor":
                    {
                        bool emisor = op == "consultarRemitosEmisor";
                        var rango = o.C("rangoFechas");
                        X.TryAnyDate(rango.S("fechaDesde"), out var desde);
                        X.TryAnyDate(rango.S("fechaHasta"), out var hasta);
                        if (hasta == default) hasta = DateTime.MaxValue; else hasta = hasta.Date.AddDays(1);
                        var lista = _st.Docs.Values.Select(XElement.Parse).Where(x => x.Name.LocalName == "remitoGuardado")
                            .Where(x => emisor
                                ? x.L("cuitEmisor") == cuit && (o.L("puntoEmision") == 0 || x.L("puntoEmision") == o.L("puntoEmision"))
                                    && (o.L("tipoComprobante") == 0 || x.L("tipoComprobante") == o.L("tipoComprobante")) && (o.S("estado").Length == 0 || x.S("estadoActual") == o.S("estado"))
                                : x.L("cuitReceptor") == cuit && (o.L("cuitEmisor") == 0 || x.L("cuitEmisor") == o.L("cuitEmisor"))
                                    && (o.S("estadoRecepcion").Length == 0 || x.S("estadoActual") == o.S("estadoRecepcion")))
                            .Where(x => DateTime.TryParse(x.S("fechaOper"), out var f) && f >= desde && f < hasta)
                            .OrderBy(x => x.L("codRemito")).ToList();
                        int pag = Math.Max(1, (int)o.L("nroPagina")), porPag = 50;
                        var pagina = lista.Skip((pag - 1) * porPag).Take(porPag);
                        return Reply(new XElement("arrayRemitos", pagina.Select(x => new XElement("remitosConsulta",
                                new XElement("cuitEmisor", x.L("cuitEmisor")), new XElement("codRemito", x.L("codRemito")), new XElement("puntoEmision", x.L("puntoEmision")),
                                new XElement("tipoComprobante", x.L("tipoComprobante")), new XElement("nroRemito", x.D("datosEmision").L("nroRemito")),
                                new XElement("idReq", x.L("idReq")), new XElement("estadoActual", x.S("estadoActual")), new XElement("fechaOper", X.Date(DateTime.Parse(x.S("fechaOper"))))))),
                            new XElement("nroPagina", pag), new XElement("hayMas", lista.Count > pag * porPag ? "S" : "N"));
                    }
                    default:
                        throw new SoapFault("Client", "Operacion no soportada por WSREMCARNE: " + op);
                }
            });
        }

        private static XElement Lista(string array, string item, IEnumerable<(string, string)> rows) =>
            new XElement(array, rows.Select(x => new XElement(item, new XElement("codigo", x.Item1), new XElement("descripcion", x.Item2))));

        private static XElement Errores(params (string Cod, string Desc)[] errs) => Lista("arrayErrores", "codigoDescripcion", errs.Select(e => (e.Cod, e.Desc)));

        private static XElement Observaciones(params (string Cod, string Desc)[] obs) => Lista("arrayObservaciones", "codigoDescripcion", obs.Select(e => (e.Cod, e.Desc)));

        private XElement Buscar(long? cuitEmisor, long codRemito) =>
            _st.Docs.TryGetValue(Store.Key("remcarne", codRemito), out var xml) && (cuitEmisor == null || XElement.Parse(xml).L("cuitEmisor") == cuitEmisor)
                ? XElement.Parse(xml) : null;

        private void Guardar(XElement rem)
        {
            _st.Docs[Store.Key("remcarne", rem.L("codRemito"))] = rem.ToString(SaveOptions.DisableFormatting);
            _st.Save();
        }

        private static object[] Consulta(XElement rem) => new object[]
        {
            new XElement("idReq", rem.L("idReq")),
            new XElement("remito", rem.C("remito").Elements().Where(e => e.Name.LocalName != "codRemito" && e.Name.LocalName != "estado" && e.Name.LocalName != "datosEmision")
                .Prepend(new XElement("codRemito", rem.L("codRemito")))
                .Append(new XElement("estado", rem.S("estadoActual"))).Append(new XElement(rem.D("datosEmision")))),
            new XElement("qr", rem.S("qr")),
        };

        private object[] Generar(long cuit, XElement o)
        {
            long idReq = o.L("idReq");
            var rem = o.C("remito");
            var errs = new List<(string, string)>();
            if (rem == null) return new object[] { new XElement("resultado", "R"), Errores(("40", "Falta remito")) };
            long pto = rem.L("puntoEmision"), tipo = rem.L("tipoComprobante");
            if (idReq <= 0) errs.Add(("41", "idReq debe ser mayor a cero"));
            else if (_st.Docs.Values.Any(x => x.Contains("<idReq>" + idReq + "</idReq>") && XElement.Parse(x).L("cuitEmisor") == cuit))
                errs.Add(("42", "idReq " + idReq + " ya fue utilizado"));
            if (pto <= 0) errs.Add(("43", "puntoEmision es obligatorio"));
            if (!TiposComprobante.Any(t => t.Item1 == tipo.ToString())) errs.Add(("44", "tipoComprobante invalido: " + tipo));
            if (rem.S("tipoMovimiento").Length == 0) errs.Add(("45", "tipoMovimiento es obligatorio"));
            if (!CategoriasEmisor.Any(c => c.Item1 == rem.S("categoriaEmisor"))) errs.Add(("46", "categoriaEmisor invalida"));
            if (!CategoriasReceptor.Any(c => c.Item1 == rem.S("categoriaReceptor"))) errs.Add(("47", "categoriaReceptor invalida"));
            string tipoRec = rem.S("tipoReceptor");
            if (tipoRec.Length == 0) errs.Add(("48", "tipoReceptor es obligatorio"));
            else if (tipoRec == "MI" && !Wspci.CuitValido(rem.L("cuitReceptor"))) errs.Add(("49", "cuitReceptor invalida"));
            if (rem.C("viaje") == null) errs.Add(("50", "viaje es obligatorio"));
            if (!(rem.C("arrayMercaderias")?.Elements().Any() ?? false)) errs.Add(("51", "arrayMercaderias debe tener al menos una mercaderia"));
            if (errs.Count > 0) return new object[] { new XElement("resultado", "R"), Errores(errs.ToArray()) };

            string key = Store.Key("remcarne", cuit, pto, tipo);
            long nro = _st.GetLast(key) + 1;
            long cod = _st.Next("codRemito|remcarne");
            string aut = Store.NewCae();
            var datos = new XElement("datosEmision", new XElement("nroRemito", nro), new XElement("codAutorizacion", aut),
                new XElement("fechaVencimiento", X.Date(DateTime.Today.AddDays(Wsfe.DiasVtoCae))));
            string qr = Convert.ToBase64String(Png.Barras($"{cuit}-{tipo}-{pto}-{nro}-{aut}"));
            var guardado = new XElement("remitoGuardado",
                new XElement("codRemito", cod), new XElement("idReq", idReq), new XElement("cuitEmisor", cuit),
                new XElement("cuitReceptor", tipoRec == "MI" ? rem.L("cuitReceptor") : cuit),
                new XElement("puntoEmision", pto), new XElement("tipoComprobante", tipo), new XElement("estadoActual", "PEN"),
                new XElement("fechaOper", X.DateTimeIso(DateTime.Now)), datos, new XElement("qr", qr), X.Into(rem, XNamespace.None));
            _st.Last[key] = nro;
            Guardar(guardado);
            return new object[]
            {
                new XElement("codRemito", cod), new XElement("tipoComprobante", tipo), new XElement("puntoEmision", pto), new XElement(datos),
                new XElement("estado", "PEN"), new XElement("qr", qr), new XElement("resultado", "A"),
            };
        }
    }
}
