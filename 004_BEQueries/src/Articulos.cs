/*
 * Builds SQL text and a parameter dictionary for article queries but never runs them. The two
 * procedure-based methods turn a filter dictionary into named @ values and embed a
 * stored-procedure call as a derived table. They then add joins, computed columns and optional
 * filters through SqlKata, compile with the injected Compiler, and merge SqlKata's own named
 * bindings into the same dictionary. The @ names inside the raw procedure argument string are
 * plain text to SqlKata, so each must already exist as a key in the dictionary. State is limited
 * to the compiler passed to the constructor and a static whitelist of comparison operators.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BE_Queries;
using Comunes;
using SqlKata;
using SqlKata.Compilers;

namespace BE_Queries
{
    public class Articulos
    {

        /// <summary>
        /// Supplied by the caller and used by every Compile call below, so it decides the SQL
        /// dialect, including how ForPage is rendered and how the generated bindings are named.
        /// </summary>
        private readonly Compiler DBCompiler;

        /// <summary>
        /// Operators are spliced into WhereRaw as raw text, so only entries of this list ever reach
        /// the SQL; the compared values still travel as ? bindings.
        /// </summary>
        private static readonly string[] OperadoresPermitidos = { "=", "<", ">", "<=", ">=", "<>", "!=" };

        public Articulos(Compiler dbtipo)
        {
            DBCompiler = dbtipo;
        }

        /// <summary>
        /// Trims before comparing, so " &gt;= " passes; a null operator becomes null through ?. and
        /// fails the check.
        /// </summary>
        private static bool EsOperadorValido(string ope)
        {
            return OperadoresPermitidos.Contains(ope?.Trim());
        }

        /// <summary>
        /// Catalog query over P_ARTICULOS_1 or P_ARTICULOS_2. Filters missing from Filtros leave
        /// their parameter null or at a fixed default. With nroPagina 0 (the default) no paging is
        /// applied and every row comes back. Filtros must not be null here, unlike in
        /// PConsultarArticulosWebFarma.
        /// </summary>
        public SQLResult PObtenerCatalogoWeb(Dictionary<String, Object> Filtros, int nroPagina = 0, int nRegistros = 100)
        {
            SQLResult sql = new SQLResult();
            Dictionary<string, object> parametros = new Dictionary<string, object>();

            // CODART is read with ToString, so a key present with a null value throws; the other
            // keys go through the FuncionesComunes converters.
            string codart = Filtros.ContainsKey("CODART") ? Filtros["CODART"].ToString() : null;
            parametros.Add("@CODI", codart);

            short? rubro = (Filtros.ContainsKey("RUBRO") ? FuncionesComunes.NNInt16(Filtros["RUBRO"]) : (short?)null);
            parametros.Add("@RUBR", rubro);

            short? subrub = (Filtros.ContainsKey("SUBRUB") ? FuncionesComunes.NNInt16(Filtros["SUBRUB"]) : (short?)null);
            parametros.Add("@SUBR", subrub);

            short? marca = (Filtros.ContainsKey("MARCA") ? FuncionesComunes.NNInt16(Filtros["MARCA"]) : (short?)null);
            parametros.Add("@MARC", marca);

            short? modelo = (Filtros.ContainsKey("MODELO") ? FuncionesComunes.NNInt16(Filtros["MODELO"]) : (short?)null);
            parametros.Add("@MODE", modelo);

            DateTime? fecha = (Filtros.ContainsKey("FECHA") ? FuncionesComunes.NNDate(Filtros["FECHA"]) : (DateTime?)null);
            parametros.Add("@FECH", fecha);

            // Unlike the nullable filters above, DEPOSITO falls back to 0 rather than null when
            // absent.
            short deposito = Filtros.ContainsKey("DEPOSITO") ? FuncionesComunes.NNInt16(Filtros["DEPOSITO"]) : (short)0;
            parametros.Add("@DEPO", deposito);

            int? proveedor = (Filtros.ContainsKey("PROVEEDOR") ? FuncionesComunes.NNInt32(Filtros["PROVEEDOR"]) : (int?)null);
            parametros.Add("@PROV", proveedor);

            short valuac = Filtros.ContainsKey("VALUAC") ? FuncionesComunes.NNInt16(Filtros["VALUAC"]) : (short)0;
            string sValuac = null;
            // Each procedure value is shared by two valuation codes: 1–5 and 6–10 both map onto
            // "0"–"4", and the second switch below tells them apart. For example, 7 sends "1",
            // exactly as 2 does. Codes above 10 send the text "NULL", while 0 or negative codes
            // leave @VALU null.
            if (valuac > 0)
                switch (valuac)
                {
                    case 1:
                    case 6:
                        sValuac = "0";
                        break;
                    case 2:
                    case 7:
                        sValuac = "1";
                        break;
                    case 3:
                    case 8:
                        sValuac = "2";
                        break;
                    case 4:
                    case 9:
                        sValuac = "3";
                        break;
                    case 5:
                    case 10:
                        sValuac = "4";
                        break;
                    default:
                        sValuac = "NULL";
                        break;
                }
            // Added even when null, because @VALU appears in both argument strings and must exist
            // as a key.
            parametros.Add("@VALU", sValuac);

            short? moneda = (Filtros.ContainsKey("MONVAL") ? FuncionesComunes.NNInt16(Filtros["MONVAL"]) : (short?)null);
            parametros.Add("@MONE", moneda);

            short? lista = (Filtros.ContainsKey("LISTA") ? FuncionesComunes.NNInt16(Filtros["LISTA"]) : (short?)null);
            parametros.Add("@NLIS", lista);

            string l1 = null, l2 = null, l3 = null;

            // The text is uppercased and split on '+'. For "tornillo+acero+inox+m8", @LK1 is
            // "%TORNILLO%", @LK2 is "%ACERO%" and @LK3 is "+%INOX%+%M8%". Split always returns at
            // least one element, so an empty DESCRI still yields "%%" for @LK1.
            if (Filtros.ContainsKey("DESCRI"))
            {
                String[] aDescri = FuncionesComunes.NNString(Filtros["DESCRI"]).ToUpper().Split('+');
                if (aDescri.Length > 0)
                    l1 = "%" + aDescri[0] + "%";
                if (aDescri.Length > 1)
                    l2 = "%" + aDescri[1] + "%";
                // l3 starts out null, and null plus a string gives just the string, so the result
                // begins with "+" and joins every remaining term.
                if (aDescri.Length > 2)
                    for (int i = 2; i < aDescri.Length; i++)
                        l3 = l3 + "+%" + aDescri[i] + "%";
            }

            parametros.Add("@LK1", l1);
            parametros.Add("@LK2", l2);
            parametros.Add("@LK3", l3);


            string nroSer = Filtros.ContainsKey("NROSER") ? Filtros["NROSER"].ToString() : null;
            parametros.Add("@NSER", nroSer);

            // These values are fixed and never read from Filtros; they are added even when
            // P_ARTICULOS_2 does not reference them.
            parametros.Add("@C_VTA30D", (short)0);
            parametros.Add("@PERVTA", (short)0);
            parametros.Add("@NOMUELIS", (short)0);
            parametros.Add("@V_MSTK", (short)1);
            int clidto = Filtros.ContainsKey("CLIDTO") ? FuncionesComunes.NNInt32(Filtros["CLIDTO"]) : 0;
            parametros.Add("@CLI_DTOS", clidto);

            /*tipo producto */
            short tipPro = Filtros.ContainsKey("TIPPRO") ? FuncionesComunes.NNInt16(Filtros["TIPPRO"]) : (short)0;
            parametros.Add("@TPRODUC", tipPro);

            parametros.Add("@TDESCUE", (short)0);

            short soloAptoWeb = Filtros.ContainsKey("APTOWEB") ? (short)(FuncionesComunes.NNBoolean(Filtros["APTOWEB"]) ? 1 : 0) : (short)0;
            parametros.Add("@SOLOAPTOWEB", soloAptoWeb);

            // TIENEIMG and NUEVAIMG default to 2 rather than 0 when absent.
            short tieneImg = Filtros.ContainsKey("TIENEIMG") ? FuncionesComunes.NNInt16(Filtros["TIENEIMG"]) : (short)2;
            parametros.Add("@TIENEIMG", tieneImg);

            short nuevaImg = Filtros.ContainsKey("NUEVAIMG") ? FuncionesComunes.NNInt16(Filtros["NUEVAIMG"]) : (short)2;
            parametros.Add("@NUEVAIMG", nuevaImg);

            int aubicar = Filtros.ContainsKey("UBICAR") ? FuncionesComunes.NNInt32(Filtros["UBICAR"]) : 0;
            parametros.Add("@AUBICAR", aubicar);

            // A truthy DETALL selects P_ARTICULOS_2; a missing or false DETALL selects
            // P_ARTICULOS_1.
            String Procedimiento = (Filtros.ContainsKey("DETALL") && FuncionesComunes.NNBoolean(Filtros["DETALL"]) ? "P_ARTICULOS_2" : "P_ARTICULOS_1");
            String Param;

            // Arguments are positional, so their order must match the procedure signature.
            // P_ARTICULOS_2 gets 17 arguments with a literal 1 in sixteenth place. P_ARTICULOS_1
            // gets 26.
            if (Procedimiento == "P_ARTICULOS_2")
            {
                Param = "@CODI,@RUBR,@SUBR,@MARC,@MODE,@FECH,@DEPO,@PROV,@VALU,@MONE,@NLIS,@LK1,@LK2,@LK3,@NSER,1,@AUBICAR";
            }
            else
            {
                Param = "@CODI,@RUBR,@SUBR,@MARC,@MODE,@FECH,@DEPO,@PROV,@VALU,@MONE,@NLIS,@LK1,@LK2,@LK3,@NSER,@C_VTA30D,@PERVTA,@NOMUELIS,@V_MSTK,@CLI_DTOS,@TPRODUC,@TDESCUE,@SOLOAPTOWEB,@TIENEIMG,@NUEVAIMG,@AUBICAR";
            }

            // The procedure result is aliased p and joined back to articulos by code. Rows without
            // a matching articulos record therefore drop out.
            Query sql_articulos = new Query().FromRaw(Procedimiento + "(" + Param + ") as p");
            // dising adds stkfis and stking. KG multiplies physical stock by a.cantid only when
            // unidad is 2: stkfis 4 with cantid 25 gives 100, while any other unit leaves 4.
            sql_articulos.SelectRaw("p.*, (p.stkfis + p.stking) as dising").SelectRaw("IIF(p.unidad=2, p.stkfis * a.cantid, p.stkfis) as KG").Select("a.wooid").Join("articulos as a", "p.codart", "a.codigo");

            // Adds a valor column only when a valuation code is given. Codes 1–5 price physical
            // stock (stkfis) and 6–10 price stkrea. For example, code 7 with monto 10 and stkrea 3
            // yields 30, and a null monto counts as 0. Codes above 10 give 0.
            if (valuac > 0)
            {
                switch (valuac)
                {
                    case 1:
                    case 2:
                    case 3:
                    case 4:
                    case 5:
                        sValuac = "coalesce(p.monto,0)*stkfis as valor";
                        break;
                    case 6:
                    case 7:
                    case 8:
                    case 9:
                    case 10:
                        sValuac = "coalesce(p.monto,0)*stkrea as valor";
                        break;
                    default:
                        sValuac = "0 as valor";
                        break;
                }
                sql_articulos.SelectRaw(sValuac);
            }

            if (Filtros.ContainsKey("COMINS") && !string.IsNullOrEmpty(FuncionesComunes.NNString(Filtros["COMINS"])) && FuncionesComunes.NNString(Filtros["COMINS"]) != "Todos")
            {
                String varOpe = String.Empty;
                switch (FuncionesComunes.NNString(Filtros["COMINS"]))
                {
                    case "Con insumos":
                        varOpe = "IN";
                        break;
                    case "Sin insumos":
                        varOpe = "NOT IN";
                        break;
                    default:
                        varOpe = String.Empty;
                        break;
                }
                sql_articulos.WhereRaw("a.CODIGO " + varOpe + " (SELECT c.CODART FROM COMPOSICION_ART c)");
            }

            // TIPOPROD and PERFIL add equality filters only when non-empty, and the value is bound
            // as a string.
            if (Filtros.ContainsKey("TIPOPROD") && !string.IsNullOrEmpty(FuncionesComunes.NNString(Filtros["TIPOPROD"])))
            {
                sql_articulos.Where("p.TIPPRO", FuncionesComunes.NNString(Filtros["TIPOPROD"]));
            }

            if (Filtros.ContainsKey("PERFIL") && !string.IsNullOrEmpty(FuncionesComunes.NNString(Filtros["PERFIL"])))
            {
                sql_articulos.Where("a.PERFIL", FuncionesComunes.NNString(Filtros["PERFIL"]));
            }

            // When both CANFIS and VALFIS are present, CANFIS wins and VALFIS is used only when
            // CANFIS is absent or null. An operator outside the whitelist drops the filter without
            // any error. For example, OPEFIS ">" with CANFIS 5 gives p.stkfis > ? bound to 5.
            if (Filtros.ContainsKey("OPEFIS"))
            {
                var ope = FuncionesComunes.NNString(Filtros["OPEFIS"]);
                var val = Filtros.ContainsKey("VALFIS") ? Filtros["VALFIS"] : null;
                var can = Filtros.ContainsKey("CANFIS") ? Filtros["CANFIS"] : null;
                if (EsOperadorValido(ope))
                    sql_articulos.WhereRaw("p.stkfis " + ope + " ?", can ?? val);
            }

            // Same pattern as the physical-stock filter, applied to p.stkegr with the COM keys.
            if (Filtros.ContainsKey("OPECOM"))
            {
                var ope = FuncionesComunes.NNString(Filtros["OPECOM"]);
                var val = Filtros.ContainsKey("VALCOM") ? Filtros["VALCOM"] : null;
                var can = Filtros.ContainsKey("CANCOM") ? Filtros["CANCOM"] : null;
                if (EsOperadorValido(ope))
                    sql_articulos.WhereRaw("p.stkegr " + ope + " ?", can ?? val);
            }

            // Same pattern again on p.stkdis with the DIS keys.
            if (Filtros.ContainsKey("OPEDIS"))
            {
                var ope = FuncionesComunes.NNString(Filtros["OPEDIS"]);
                var val = Filtros.ContainsKey("VALDIS") ? Filtros["VALDIS"] : null;
                var can = Filtros.ContainsKey("CANDIS") ? Filtros["CANDIS"] : null;
                if (EsOperadorValido(ope))
                    sql_articulos.WhereRaw("p.stkdis " + ope + " ?", can ?? val);
            }

            // SqlKata's ForPage skips (page − 1) × size rows, so page 3 with 100 rows per page
            // skips 200 and takes 100.
            if (nroPagina != 0)
            {
                sql_articulos.ForPage(nroPagina, nRegistros);
            }

            // Compiling turns the ? and Where values into named bindings. The @ names in the raw
            // FROM text pass through untouched and are resolved from parametros at execution time.
            SqlResult result = DBCompiler.Compile(sql_articulos);

            // Dictionary.Add throws on a duplicate key, so none of the @ names added above may
            // coincide with a binding name generated by the compiler.
            foreach (var pair in result.NamedBindings)
            {
                parametros.Add(pair.Key, pair.Value);
            }

            sql.Query = result.Sql;
            sql.Parametros = parametros;

            return sql;
        }

        /// <summary>
        /// Pharmacy-style listing over p_articulos_1 with a fixed column set and lookups joined in.
        /// A null Filtros is replaced by an empty dictionary. Every value is passed as a string,
        /// and nroPagina 0 means no paging.
        /// </summary>
        public SQLResult PConsultarArticulosWebFarma(Dictionary<String, Object> Filtros = null, int nroPagina = 0, int nRegistros = 100)
        {
            SQLResult sql = new SQLResult();
            Dictionary<string, object> parametros = new Dictionary<string, object>();
            string Param = "";

            if (Filtros == null)
                Filtros = new Dictionary<string, object>();

            // As with the other ToString reads here, a key present with a null value throws.
            string codart = (Filtros.ContainsKey("CODART") ? Filtros["CODART"].ToString() : null);
            parametros.Add("@CODI", codart);

            string cliente = (Filtros.ContainsKey("CLIENTE") ? Filtros["CLIENTE"].ToString() : null);
            parametros.Add("@CLI", cliente);

            // Adding a char to a string yields a string, so DESCRI becomes "%text%". Unlike the
            // catalog methods, the text is neither uppercased nor split on '+'. CODBAR is wrapped
            // the same way.
            string descri = (Filtros.ContainsKey("DESCRI") ? '%' + Filtros["DESCRI"].ToString() + '%' : null);
            parametros.Add("@DESCRI", descri);

            string codbar = (Filtros.ContainsKey("CODBAR") ? '%' + Filtros["CODBAR"].ToString() + '%' : null);
            parametros.Add("@CODBAR", codbar);

            string subrub = (Filtros.ContainsKey("SUBRUB") ? Filtros["SUBRUB"].ToString() : null);
            parametros.Add("@SUBRUB", subrub);

            // TIPPRO and TIPOFE default to "0" and DEPOSI to "1" when absent.
            string tippro = (Filtros.ContainsKey("TIPPRO") ? Filtros["TIPPRO"].ToString() : "0");
            parametros.Add("@TIPPRO", tippro);

            string tipofe = (Filtros.ContainsKey("TIPOFE") ? Filtros["TIPOFE"].ToString() : "0");
            parametros.Add("@TIPOFE", tipofe);

            string marca = (Filtros.ContainsKey("MARCA") ? Filtros["MARCA"].ToString() : null);
            parametros.Add("@MARCA", marca);

            string depos = (Filtros.ContainsKey("DEPOSI") ? Filtros["DEPOSI"].ToString() : "1");
            parametros.Add("@DEPOSI", depos);

            // Nine entries have already been added by this point, so the condition holds and Param
            // is always set.
            if (parametros.Any())
            {
                // Position by position, this matches the first 23 arguments of the catalog list:
                // @DESCRI and @CODBAR take the @LK1 and @LK2 slots, and @CLI takes the @CLI_DTOS
                // slot. The remaining slots are literals.
                Param = "@CODI,NULL,@SUBRUB,@MARCA,NULL,NULL,@DEPOSI,NULL,4,1,1,@DESCRI,@CODBAR,NULL,NULL,0,1,1,0,@CLI,@TIPPRO,@TIPOFE,1";
            }

            // Here the procedure result is aliased a, and the alias p is reused below for
            // PRESENTACIONES.
            Query sql_articulos = new Query().FromRaw("p_articulos_1(" + Param + ") as a");

            sql_articulos.SelectRaw("a.codart as CODART");
            sql_articulos.SelectRaw("a.descri as DESCRI");
            sql_articulos.SelectRaw("a.stkdis as STOCKS");
            sql_articulos.SelectRaw("a.monto as PVP");
            sql_articulos.SelectRaw("a.strdes as STRDES");
            sql_articulos.SelectRaw("a.descue as DESCUE");
            sql_articulos.SelectRaw("a.preiva as PREIVA");
            sql_articulos.SelectRaw("a.iva as IVA");
            sql_articulos.SelectRaw("a.nomdes as NOMDES");
            sql_articulos.SelectRaw("a.colordes as COLORDES");
            sql_articulos.SelectRaw("a.boni as BONIFI");
            // Discounted price computed in floating point: monto 200 with descue 15 gives 200 × (1
            // − 0.15) = 170.
            sql_articulos.SelectRaw("a.monto * (cast(1 as float)-(a.descue/cast(100 as float))) as PRECIO");
            sql_articulos.SelectRaw("ao.valor as MONODROGA");
            sql_articulos.SelectRaw("ma.numero as MARCA");

            // These are inner joins, so an article lacking a match in any of these lookup tables
            // is excluded from the result.
            sql_articulos.Join("PRESENTACIONES as p", "a.presen", "p.numero");
            sql_articulos.Join("MARCA as ma", "a.marca", "ma.numero");
            sql_articulos.Join("MODELO as m", "a.modelo", "m.numero");
            sql_articulos.Join("MONEDAS as d", "a.moneda", "d.numero");
            sql_articulos.Join("PERFILES as f", "a.perfil", "f.numero");
            sql_articulos.Join("SUBRUBROS_ART as s", "a.subrub", "s.numero");
            sql_articulos.Join("RUBROS_ART as r", "a.rubro", "r.numero");
            sql_articulos.Join("TIPOMOV as t", "a.tipmov", "t.numero");
            sql_articulos.Join("TIPO_PRODUCTO as tp", "a.tippro", "tp.numero");
            sql_articulos.Join("UNIDADES as u", "a.unidad", "u.numero");
            sql_articulos.LeftJoin("UBICACIONES_ART as ua", "a.unidad", "ua.numero");
            // Both Where calls filter the whole query rather than just the join. Only articles
            // with an option recorded for attribute 3 come back, and that option's valor becomes
            // MONODROGA.
            sql_articulos.Join("ATRIBUTOS_ARTICULOS as aa", "a.codart", "aa.codart").Where("aa.atributo", "=", 3);
            sql_articulos.Join("ATRIBUTOS_OPCIONES as ao", "aa.opcion", "ao.numero").Where("ao.atributo", "=", 3);

            // Only the presence of CONSTK matters; its value is ignored, and it keeps rows with
            // positive available stock.
            if (Filtros.ContainsKey("CONSTK"))
            {
                sql_articulos.Where("a.stkdis", ">", 0);
            }

            if (nroPagina != 0)
            {
                sql_articulos.ForPage(nroPagina, nRegistros);
            }

            SqlResult result = DBCompiler.Compile(sql_articulos);

            foreach (var pair in result.NamedBindings)
            {
                parametros.Add(pair.Key, pair.Value);
            }

            sql.Query = result.Sql;
            sql.Parametros = parametros;

            return sql;
        }

        public SQLResult PConsultarElementos(Dictionary<String, Object> Filtros, int nroPagina = 1, int nRegistros = 100)
        {
            SQLResult sql = new SQLResult();
            Dictionary<string, object> parametros = new Dictionary<string, object>();

            string codart = Filtros.ContainsKey("CODART") ? Filtros["CODART"].ToString() : null;
            parametros.Add("@CODI", codart);

            short? rubro = (Filtros.ContainsKey("RUBRO") ? FuncionesComunes.NNInt16(Filtros["RUBRO"]) : (short?)null);
            parametros.Add("@RUBR", rubro);

            short? subrub = (Filtros.ContainsKey("SUBRUB") ? FuncionesComunes.NNInt16(Filtros["SUBRUB"]) : (short?)null);
            parametros.Add("@SUBR", subrub);

            short? marca = (Filtros.ContainsKey("MARCA") ? FuncionesComunes.NNInt16(Filtros["MARCA"]) : (short?)null);
            parametros.Add("@MARC", marca);

            short? modelo = (Filtros.ContainsKey("MODELO") ? FuncionesComunes.NNInt16(Filtros["MODELO"]) : (short?)null);
            parametros.Add("@MODE", modelo);

            DateTime? fecha = (Filtros.ContainsKey("FECHA") ? FuncionesComunes.NNDate(Filtros["FECHA"]) : (DateTime?)null);
            parametros.Add("@FECH", fecha);

            short deposito = Filtros.ContainsKey("DEPOSITO") ? FuncionesComunes.NNInt16(Filtros["DEPOSITO"]) : (short)0;
            parametros.Add("@DEPO", deposito);

            int? proveedor = (Filtros.ContainsKey("PROVEEDOR") ? FuncionesComunes.NNInt32(Filtros["PROVEEDOR"]) : (int?)null);
            parametros.Add("@PROV", proveedor);

            short valuac = Filtros.ContainsKey("VALUAC") ? FuncionesComunes.NNInt16(Filtros["VALUAC"]) : (short)0;
            string sValuac = null;
            if (valuac > 0)
                switch (valuac)
                {
                    case 1:
                    case 6:
                        sValuac = "0";
                        break;
                    case 2:
                    case 7:
                        sValuac = "1";
                        break;
                    case 3:
                    case 8:
                        sValuac = "2";
                        break;
                    case 4:
                    case 9:
                        sValuac = "3";
                        break;
                    case 5:
                    case 10:
                        sValuac = "4";
                        break;
                    default:
                        sValuac = "NULL";
                        break;
                }
            // Same valuation mapping as in the catalog: codes 1–5 and 6–10 both map to "0"–"4",
            // and codes above 10 give "NULL".
            parametros.Add("@VALU", sValuac);

            short? moneda = (Filtros.ContainsKey("MONVAL") ? FuncionesComunes.NNInt16(Filtros["MONVAL"]) : (short?)null);
            parametros.Add("@MONE", moneda);

            short? lista = (Filtros.ContainsKey("LISTA") ? FuncionesComunes.NNInt16(Filtros["LISTA"]) : (short?)null);
            parametros.Add("@NLIS", lista);

            string l1 = null, l2 = null, l3 = null;

            // Splits DESCRI into the three LIKE patterns exactly as the catalog does.
            if (Filtros.ContainsKey("DESCRI"))
            {
                String[] aDescri = FuncionesComunes.NNString(Filtros["DESCRI"]).ToUpper().Split('+');
                if (aDescri.Length > 0)
                    l1 = "%" + aDescri[0] + "%";
                if (aDescri.Length > 1)
                    l2 = "%" + aDescri[1] + "%";
                if (aDescri.Length > 2)
                    for (int i = 2; i < aDescri.Length; i++)
                        l3 = l3 + "+%" + aDescri[i] + "%";
            }

            parametros.Add("@LK1", l1);
            parametros.Add("@LK2", l2);
            parametros.Add("@LK3", l3);


            string nroSer = Filtros.ContainsKey("NROSER") ? Filtros["NROSER"].ToString() : null;
            parametros.Add("@NSER", nroSer);

            parametros.Add("@C_VTA30D", (short)0);
            parametros.Add("@PERVTA", (short)0);
            parametros.Add("@NOMUELIS", (short)0);
            parametros.Add("@V_MSTK", (short)1);
            int clidto = Filtros.ContainsKey("CLIDTO") ? FuncionesComunes.NNInt32(Filtros["CLIDTO"]) : 0;
            parametros.Add("@CLI_DTOS", clidto);

            // The catalog reads TIPPRO into this slot, but here it is always 0; the product-type
            // filter comes only from TIPOPROD further down.
            parametros.Add("@TPRODUC", (short)0);

            // TIPODESCUENTO feeds @TDESCUE, which the catalog always sends as 0.
            parametros.Add("@TDESCUE", (Filtros.ContainsKey("TIPODESCUENTO") ? FuncionesComunes.NNInt16(Filtros["TIPODESCUENTO"]) : (short)0));

            short soloAptoWeb = Filtros.ContainsKey("APTOWEB") ? (short)(FuncionesComunes.NNBoolean(Filtros["APTOWEB"]) ? 1 : 0) : (short)0;
            parametros.Add("@SOLOAPTOWEB", soloAptoWeb);

            short tieneImg = Filtros.ContainsKey("TIENEIMG") ? FuncionesComunes.NNInt16(Filtros["TIENEIMG"]) : (short)2;
            parametros.Add("@TIENEIMG", tieneImg);

            short nuevaImg = Filtros.ContainsKey("NUEVAIMG") ? FuncionesComunes.NNInt16(Filtros["NUEVAIMG"]) : (short)2;
            parametros.Add("@NUEVAIMG", nuevaImg);

            int aubicar = Filtros.ContainsKey("UBICAR") ? FuncionesComunes.NNInt32(Filtros["UBICAR"]) : 0;
            parametros.Add("@AUBICAR", aubicar);

            // A truthy ESLIQUI sends 1; a missing or false one sends 0.
            parametros.Add("@ESLIQUI", (Filtros.ContainsKey("ESLIQUI") ? (short)(FuncionesComunes.NNBoolean(Filtros["ESLIQUI"]) ? 1 : 0) : (short)0));

            short solodes = Filtros.ContainsKey("SOLODES") ? FuncionesComunes.NNInt16(Filtros["SOLODES"]) : (short)0;
            parametros.Add("@SOLODES", solodes);

            String Procedimiento = (Filtros.ContainsKey("DETALL") && FuncionesComunes.NNBoolean(Filtros["DETALL"]) ? "P_ARTICULOS_2" : "P_ARTICULOS_1");
            String Param;

            if (Procedimiento == "P_ARTICULOS_2")
            {
                Param = "@CODI,@RUBR,@SUBR,@MARC,@MODE,@FECH,@DEPO,@PROV,@VALU,@MONE,@NLIS,@LK1,@LK2,@LK3,@NSER,1,@AUBICAR";
            }
            else
            {
                // This list has 28 arguments: the catalog's 26 plus @ESLIQUI and @SOLODES at the
                // end, in that order.
                Param = "@CODI,@RUBR,@SUBR,@MARC,@MODE,@FECH,@DEPO,@PROV,@VALU,@MONE,@NLIS,@LK1,@LK2,@LK3,@NSER,@C_VTA30D,@PERVTA,@NOMUELIS,@V_MSTK,@CLI_DTOS,@TPRODUC,@TDESCUE,@SOLOAPTOWEB,@TIENEIMG,@NUEVAIMG,@AUBICAR,@ESLIQUI,@SOLODES";
            }

            Query sql_articulos = new Query().FromRaw(Procedimiento + "(" + Param + ") as p");
            // The uppercase aliases expose procedure columns under fixed names next to p.*.
            // CADENATRM joins type, rubro and brand names with '>'. NUMIMG_SIZE is the byte length
            // of the image whose numero equals p.numimg. The inner join to tipo_producto drops
            // articles without a matching type.
            sql_articulos.SelectRaw("p.*, (p.stkfis + p.stking) as dising").
                SelectRaw("IIF(p.unidad=2, p.stkfis * a.cantid, p.stkfis) as KG").
                SelectRaw("p.monto * (cast(1 as float)-(p.descue/cast(100 as float))) as PRECIO").
                SelectRaw("p.codart as CODART").
                SelectRaw("p.descri as DESCRI").
                SelectRaw("p.stkdis as STOCKS").
                SelectRaw("p.monto as PVP").
                SelectRaw("p.strdes as STRDES").
                SelectRaw("p.descue as DESCUE").
                SelectRaw("p.preiva as PREIVA").
                SelectRaw("p.iva as IVA").
                SelectRaw("p.nomdes as NOMDES").
                SelectRaw("p.colordes as COLORDES").
                SelectRaw("p.boni as BONIFI").
                SelectRaw("p.benefi as BENEFI").
                SelectRaw("p.en_liqui as EN_LIQUI").
                SelectRaw("(tp.nombre || '>' || p.nomrub || '>' || p.nommar) as CADENATRM").
                Select("a.wooid").
                Select("tp.nombre as NOMTIP").
                SelectRaw("(select OCTET_LENGTH(img.IMAGEN) from imagenes as img where img.numero=p.numimg) as NUMIMG_SIZE").
                Join("articulos as a", "p.codart", "a.codigo").
                Join("tipo_producto as tp", "tp.numero", "a.tippro");

            // Adds the valor column using stkfis for codes 1–5 and stkrea for codes 6–10, as in
            // the catalog.
            if (valuac > 0)
            {
                switch (valuac)
                {
                    case 1:
                    case 2:
                    case 3:
                    case 4:
                    case 5:
                        sValuac = "coalesce(p.monto,0)*stkfis as valor";
                        break;
                    case 6:
                    case 7:
                    case 8:
                    case 9:
                    case 10:
                        sValuac = "coalesce(p.monto,0)*stkrea as valor";
                        break;
                    default:
                        sValuac = "0 as valor";
                        break;
                }
                sql_articulos.SelectRaw(sValuac);
            }

            // Applies the COMINS IN / NOT IN membership test against COMPOSICION_ART, as in the
            // catalog.
            if (Filtros.ContainsKey("COMINS") && !string.IsNullOrEmpty(FuncionesComunes.NNString(Filtros["COMINS"])) && FuncionesComunes.NNString(Filtros["COMINS"]) != "Todos")
            {
                String varOpe = String.Empty;
                switch (FuncionesComunes.NNString(Filtros["COMINS"]))
                {
                    case "Con insumos":
                        varOpe = "IN";
                        break;
                    case "Sin insumos":
                        varOpe = "NOT IN";
                        break;
                    default:
                        varOpe = String.Empty;
                        break;
                }
                sql_articulos.WhereRaw("a.CODIGO " + varOpe + " (SELECT c.CODART FROM COMPOSICION_ART c)");
            }

            if (Filtros.ContainsKey("TIPOPROD") && !string.IsNullOrEmpty(FuncionesComunes.NNString(Filtros["TIPOPROD"])))
            {
                sql_articulos.Where("p.TIPPRO", FuncionesComunes.NNString(Filtros["TIPOPROD"]));
            }

            if (Filtros.ContainsKey("PERFIL") && !string.IsNullOrEmpty(FuncionesComunes.NNString(Filtros["PERFIL"])))
            {
                sql_articulos.Where("a.PERFIL", FuncionesComunes.NNString(Filtros["PERFIL"]));
            }

            // The three stock comparisons follow the catalog: the CAN value is preferred over the
            // VAL value, and the operator must pass the whitelist.
            if (Filtros.ContainsKey("OPEFIS"))
            {
                var ope = FuncionesComunes.NNString(Filtros["OPEFIS"]);
                var val = Filtros.ContainsKey("VALFIS") ? Filtros["VALFIS"] : null;
                var can = Filtros.ContainsKey("CANFIS") ? Filtros["CANFIS"] : null;
                if (EsOperadorValido(ope))
                    sql_articulos.WhereRaw("p.stkfis " + ope + " ?", can ?? val);
            }

            if (Filtros.ContainsKey("OPECOM"))
            {
                var ope = FuncionesComunes.NNString(Filtros["OPECOM"]);
                var val = Filtros.ContainsKey("VALCOM") ? Filtros["VALCOM"] : null;
                var can = Filtros.ContainsKey("CANCOM") ? Filtros["CANCOM"] : null;
                if (EsOperadorValido(ope))
                    sql_articulos.WhereRaw("p.stkegr " + ope + " ?", can ?? val);
            }

            if (Filtros.ContainsKey("OPEDIS"))
            {
                var ope = FuncionesComunes.NNString(Filtros["OPEDIS"]);
                var val = Filtros.ContainsKey("VALDIS") ? Filtros["VALDIS"] : null;
                var can = Filtros.ContainsKey("CANDIS") ? Filtros["CANDIS"] : null;
                if (EsOperadorValido(ope))
                    sql_articulos.WhereRaw("p.stkdis " + ope + " ?", can ?? val);
            }

            // Because the default page is 1, a call without paging arguments returns the first 100
            // rows.
            if (nroPagina != 0)
            {
                sql_articulos.ForPage(nroPagina, nRegistros);
            }

            SqlResult result = DBCompiler.Compile(sql_articulos);

            // The same duplicate-key rule applies when merging the compiled bindings into
            // parametros.
            foreach (var pair in result.NamedBindings)
            {
                parametros.Add(pair.Key, pair.Value);
            }

            sql.Query = result.Sql;
            sql.Parametros = parametros;

            return sql;

        }

        /// <summary>
        /// Lists the attribute names and values for one article code. codart is bound as a value,
        /// not spliced into the SQL text.
        /// </summary>
        public SQLResult QConsultarAtributosXArticuloWeb(string codart)
        {
            SQLResult resultadoQuery = new SQLResult();

            Query sql_atributosxart = new Query("ATRIBUTOS_ARTICULOS as aa");
            sql_atributosxart.Select("aa.CODART", "a.NOMBRE as NOMBRE_ATRIBUTO", "aa.VALOR as VALOR_ATRIBUTO");
            sql_atributosxart.Join("ATRIBUTOS as a", "aa.ATRIBUTO", "a.NUMERO");
            sql_atributosxart.Where("aa.CODART", codart);

            SqlResult result = DBCompiler.Compile(sql_atributosxart);
            resultadoQuery.Query = result.Sql;
            // No @ names are prepared here, so the parameters are exactly the compiler's named
            // bindings, holding the single codart value.
            resultadoQuery.Parametros = result.NamedBindings;

            return resultadoQuery;

        }
    }
}
