/*
 * Answers article queries for the stock back end: the images of an article, three article searches
 * and the serials of a sale. Every query runs through Context.Query on the shared Context.DB
 * parameter collection. The three searches read a dictionary of criteria keyed by name, and each
 * recognised key becomes either a fragment of SQL text or an argument.
 * ConsultarArticulosXAtributos passes its criteria as arguments of the CONSULTARARTICULOS
 * procedure, converted by ValorParametroProcedimiento. ConsultarArticulosWeb and
 * ConsultarArticulos put their criteria into the SQL text and then import the same dictionary as
 * parameters. Failures of the searches come back as a new Exception with a fixed Spanish prefix.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Comunes;
using SylaVel;
using System.Threading.Tasks;

namespace BE_Stock
{
    public partial class BEStock
    {
        /// <summary>
        /// Lists each image of codart as its NUMERO and its size in bytes, measured by OCTET_LENGTH
        /// on the IMAGEN column. A NULL in either column gives 0. Any exception gives an empty
        /// list, so a caller can't tell a failed query from an article with no images.
        /// </summary>
        public async Task<List<(int numero, long size)>> ObtenerImagenesConTamanioFromCodArtAsync(string codart)
        {
            try
            {
                // The parameters live on the shared Context.DB and are set before Task.Run starts,
                // so the query on the worker thread reads them from that shared collection.
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("@COD_ART", codart);
                
                string strQuery = @"
                    SELECT NUMERO, OCTET_LENGTH(IMAGEN) as TAMANIO_BYTES
                    FROM IMAGENES 
                    WHERE COD_ART = @COD_ART";
                
                // Context.Query is synchronous, so Task.Run moves it off the calling thread to
                // give the method something to await.
                var query = await Task.Run(() => Context.Query(strQuery));
                var result = new List<(int numero, long size)>();
                
                // When query is null, the null-conditional makes the comparison false, and the
                // method returns an empty list instead of throwing.
                if (query?.Rows.Count > 0)
                {
                    foreach (DataRow row in query.Rows)
                    {
                        int numero = row["NUMERO"] != DBNull.Value ? Convert.ToInt32(row["NUMERO"]) : 0;
                        long size = row["TAMANIO_BYTES"] != DBNull.Value ? Convert.ToInt64(row["TAMANIO_BYTES"]) : 0;
                        result.Add((numero, size));
                    }
                }
                
                return result;
            }
            catch (Exception)
            {
                return new List<(int numero, long size)>();
            }
        }
        
        /// <summary>
        /// Gives an IMAGENES filled from the article's image row only when exactly one row matches.
        /// No rows or several rows return null.
        /// </summary>
        public IMAGENES ObtenerImagenFromCodArt(string codArt)
        {
            Context.DB.AddParameter("@COD_ART", codArt);
            IMAGENES oIMA = new IMAGENES(Context);
            oIMA.dt = Context.Query(
                "SELECT IMAGENES.*"
                + "   FROM IMAGENES"
                + "  WHERE IMAGENES.COD_ART = @COD_ART");
            // With several images for the article, this test fails, so the method returns null
            // rather than picking one of them.
            if (oIMA.dt.Rows.Count == 1)
            {
                oIMA.SetProperty(oIMA.dt.Rows[0]);
                return oIMA;
            }
            else
            {
                return null;
            }
        }

        
        /// <summary>
        /// Maps the keys of cp onto the ten inputs of the CONSULTARARTICULOS procedure, plus an
        /// eleventh input that is always the literal null. The switch ignores any other key. CODPRO
        /// is the only key that also filters the outer query, through a join to producto. With cp
        /// null, every input becomes DBNull and the procedure runs unfiltered.
        /// </summary>
        public DataTable ConsultarArticulosXAtributos(Dictionary<string, object> cp = null, Dictionary<string, object> atributos = null)
        {
            DataTable dtResul = new DataTable();
            // Criteria that start as the text "null" are passed later with nullTextual true, so
            // ValorParametroProcedimiento turns both the text "null" and an empty value into
            // DBNull.
            string txRUBRO = "", txMARCA = "", codint = "", txCODPRO = "", txCODALT = "", txCODART = "", txSINONIMO = "", txITEMS = "",
                    stkart = "null", IdeStkBus = "null", stkArtFiltro = "null", stkbus = "null", AtributosSQL = "", sqry = null;

            try
            {
                if (cp != null)
                {
                    foreach (String atributo in cp.Keys)
                    {
                        switch (atributo)
                        {
                            case "ARTICULO":
                                // The value loses " CATALOGO" and is split on '+'. The first part
                                // becomes the code, the second the synonym, and the rest are
                                // joined with " AND ". The quotes are part of the parameter text.
                                // Example: "AB1+XY+P1+P2" gives "'AB1'", "'XY'" and "'P1' AND
                                // 'P2'".
                                string[] ARTICULOS = FuncionesComunes.NNString(cp[atributo]).Replace(" CATALOGO", "").Split('+');                                
                                if (ARTICULOS.Length > 0)
                                    txCODART = "'" + ARTICULOS[0] + "'";
                                if (ARTICULOS.Length > 1)
                                    txSINONIMO = "'" + ARTICULOS[1] + "'";
                                if (ARTICULOS.Length > 2)
                                {
                                    txITEMS = "";
                                    for (int i = 2; i < ARTICULOS.Length; i++)
                                    {
                                        txITEMS += (String.IsNullOrEmpty(txITEMS) ? "" : " AND ") + "'" + ARTICULOS[i] + "'";
                                    }
                                }
                                break;
                            case "CODIGO": txMARCA = FuncionesComunes.NNString(cp["CODIGO"]); break;
                            case "CODALT": txCODALT = FuncionesComunes.NNString(cp["CODALT"]); break;
                            case "CODPRO":
                                txCODPRO = FuncionesComunes.NNString(cp["CODPRO"]);
                                // Doubling single quotes keeps the inlined code a single SQL
                                // string literal. The condition needs the producto join that is
                                // added below.
                                AtributosSQL = AtributosSQL + "  AND producto.cod_pro= '" + txCODPRO.Replace("'", "''") + "'";
                                break;
                            case "RUBRO": txRUBRO = FuncionesComunes.NNString(cp["RUBRO"]); break;
                            case "IDESTKBUS": IdeStkBus = FuncionesComunes.NNString(cp[atributo]); break;
                            case "CODINT": codint = FuncionesComunes.NNString(cp["CODINT"]); break;
                            case "STKBUS": stkbus = FuncionesComunes.NNString(cp["STKBUS"]); break;
                            case "STKART": stkart = FuncionesComunes.NNString(cp[atributo]); break;
                        }
                    }
                }

                // sqry starts as null, and C# concatenation treats null as empty, so this yields
                // the bare procedure name.
                sqry += "SELECT * FROM CONSULTARARTICULOS";

                Context.DB.ClearAllParameters();
                // The inputs are listed by position in the call built below, so this set of names
                // must match that list. CODALT, CODART, SINONIMO and ITEMS use nullTextual false,
                // so a literal "null" would reach the procedure as text.
                Context.DB.AddParameter("@CA_CODALT", ValorParametroProcedimiento(txCODALT, false));
                Context.DB.AddParameter("@CA_CODINT", ValorParametroProcedimiento(codint, true));
                Context.DB.AddParameter("@CA_MARCA", ValorParametroProcedimiento(txMARCA, true));
                Context.DB.AddParameter("@CA_RUBRO", ValorParametroProcedimiento(txRUBRO, true));
                Context.DB.AddParameter("@CA_STKBUS", ValorParametroProcedimiento(stkbus, true));
                Context.DB.AddParameter("@CA_CODART", ValorParametroProcedimiento(txCODART, false));
                Context.DB.AddParameter("@CA_SINONIMO", ValorParametroProcedimiento(txSINONIMO, false));
                Context.DB.AddParameter("@CA_ITEMS", ValorParametroProcedimiento(txITEMS, false));
                Context.DB.AddParameter("@CA_STKART", ValorParametroProcedimiento(stkart, true));
                Context.DB.AddParameter("@CA_IDESTKBUS", ValorParametroProcedimiento(IdeStkBus, true));

                // stkArtFiltro is never reassigned, so the eleventh argument is always SQL NULL.
                // The procedure result is aliased ca for the join and the filter.
                sqry = sqry + "(@CA_CODALT,@CA_CODINT,@CA_MARCA,@CA_RUBRO,@CA_STKBUS,@CA_CODART,@CA_SINONIMO,"
                        + "@CA_ITEMS,@CA_STKART,@CA_IDESTKBUS," + stkArtFiltro + ") ca";
                // The join is added only with CODPRO, because only AtributosSQL refers to
                // producto.
                if (txCODPRO != "")
                {
                    sqry += " INNER JOIN producto ON producto.cod_art = ca.codart";
                }
                // "1=1" lets AtributosSQL begin with " AND ". When it is empty, no outer filter
                // applies.
                sqry = sqry + " WHERE 1=1" + AtributosSQL;
                dtResul = Context.Query(sqry);
            }
            catch (Exception e)
            {
                // The new exception carries only the message of the original, not the original
                // exception itself.
                throw new Exception("Error al Consultar artículos: " + e.Message);
            }

            return dtResul;
        }


        /// <summary>
        /// Builds one grouped SELECT of article, stock, brand, category and equivalence data
        /// through string.Format. Each filter compares against a sentinel ('' , 'null' or NULL)
        /// that turns it off when its key is absent. The q column is the quantity chosen by STKBUS.
        /// </summary>
        public DataTable ConsultarArticulosWeb(Dictionary<string, object> cp = null)
        {
            DataTable dtResul = new DataTable();
            // The unquoted "NULL" defaults put a SQL NULL into {0}, {4} and {5}, so the "IS NULL"
            // branch is true. The empty codubi and rubro satisfy "'{1}' = ''" and "'{2}' = ''".
            string rubro = "", codubi = "", txCODART = "NULL", txCODALT = "NULL", referencia = "NULL";
            string marca = "null", IdeStkBus = "null", txITEMS = "null", txCATWEB = "", txORDEN = null;
            // cbSTOCK picks the q column: 0 gives QACTREAL - QRESERVA, 1 (the default) gives
            // QACTUAL, and any other value gives stkart.estkart.
            int cbSTOCK = 1;

            try
            {
                if (cp != null)
                {
                    foreach (String atributo in cp.Keys)
                    {
                        switch (atributo)
                        {
                            case "ARTICULO":
                                // The text is upper-cased and wrapped in % before
                                // FuncionesComunes.SQLTexto, and the result fills {4} as a LIKE
                                // pattern on producto.cod_art.
                                txCODART = FuncionesComunes.SQLTexto("%" + FuncionesComunes.NNString(cp[atributo]).ToUpper() + "%");
                                break;
                            case "DESUBI": codubi = FuncionesComunes.NNString(cp["DESUBI"]); break;
                            case "CODIGO":
                                txCODALT = FuncionesComunes.SQLTexto("%" + FuncionesComunes.NNString(cp[atributo]).ToUpper() + "%");
                                break;
                            case "REFERENCIA":
                                // Unlike ARTICULO and CODIGO, REFERENCIA gets no % wrapping, so
                                // LIKE matches only the pattern exactly as given.
                                referencia = FuncionesComunes.SQLTexto(FuncionesComunes.NNString(cp[atributo]));
                                break;
                            case "CODPRO":
                                // CODPRO is a comma-separated list. {9} gets each item trimmed,
                                // quote-doubled and quoted, and {8} keeps the raw text only for
                                // the 'null' test. Example: "A1, B2" gives IN('A1','B2').
                                txITEMS = FuncionesComunes.NNString(cp[atributo]);
                                break;
                            case "RUBRO":
                                rubro = FuncionesComunes.NNString(cp["RUBRO"]);
                                break;
                            case "MARCA":
                                marca = FuncionesComunes.NNString(cp[atributo]);
                                break;
                            case "IDESTKBUS":
                                IdeStkBus = FuncionesComunes.NNString(cp[atributo]);
                                break;
                            case "STKBUS":
                                cbSTOCK = FuncionesComunes.NNInt32(cp["STKBUS"]);
                                break;
                            case "CATWEB":
                                // Only a true CATWEB adds the HAVING clause, so only groups with a
                                // positive INVITADO remain. It is appended after the GROUP BY.
                                if (FuncionesComunes.NNBoolean(cp[atributo]))
                                    txCATWEB += " HAVING MAX(STKART.INVITADO) > 0";
                                break;
                        }
                    }
                }

                // txORDEN starts as null, so += gives just "SELECT ".
                txORDEN += "SELECT ";
                // The placeholders map to the argument array in order: {0} referencia, {1} codubi,
                // {2} rubro, {3} cbSTOCK, {4} code pattern, {5} equivalence pattern, {6} marca,
                // {7} IdeStkBus, {8} raw CODPRO, {9} quoted CODPRO list. The GROUP BY repeats
                // every selected column plus QACTREAL, which the CASE for q uses.
                txORDEN = txORDEN + "stkart.invitado, stkart.estkart, stkart.codintexterno, producto.cod_art codart, marca.nom_mar, producto.detalle1, producto.detalle2, producto.detalle3, producto.estkart, producto.cod_pro, producto.diamet, producto.nrocam, producto.idecod_alt, rubro.nom_rub, MED_INT.NOM_MED, MEDIDAS.DES_MED, MED_INT.PRECIO,equivalencias.codeqv, STKBUS.QACTUAL, STKBUS.QRESERVA, "
                        + string.Format("CASE {3} WHEN 0 THEN STKBUS.QACTREAL-STKBUS.QRESERVA WHEN 1 THEN STKBUS.QACTUAL ELSE stkart.estkart END q"
                            + " FROM (STKART INNER JOIN (((STKBUS INNER JOIN producto ON STKBUS.COD_ART=producto.cod_art) INNER JOIN MARCA ON producto.cod_mar=MARCA.COD_MAR) INNER JOIN rubro ON producto.cod_rub=rubro.cod_rub) LEFT JOIN MEDIDAS ON producto.cod_art=MEDIDAS.COD_ART) ON stkart.idecod_art=producto.idecod_art) LEFT JOIN equivalencias ON producto.cod_art=equivalencias.cod_art"
                            + " left join MED_INT on MED_INT.cod_int=producto.cod_int"
                            + " LEFT JOIN VINCULO_EQV ON equivalencias.idecod_eqv=VINCULO_EQV.IDECOD_EQV"
                            + " LEFT JOIN DISTRIBUCION_VINC on DISTRIBUCION_VINC.IDEVIN=vinculo_eqv.ideevn"
                            + " LEFT JOIN ATRIBUTOS ON ATRIBUTOS.COD_ART = producto.COD_ART"
                            + " WHERE producto.mtrpar = 'N'"
                            + " and nvl(producto.mtrcta, '') <> 'S'"
                            + " AND ({0} is null or PRODUCTO.REFERENCIA LIKE {0})"
                            + " AND (STKBUS.CODUBI IN (SELECT ubicacion.codubi FROM ubicacion WHERE ubicacion.desubi CONTAINING '{1}') OR '{1}'= '')"
                            + " AND (rubro.nom_rub = '{2}' OR '{2}'= '')"
                            + " AND (PRODUCTO.cod_art LIKE {4} OR {4} IS NULL)"
                            + " AND (EQUIVALENCIAS.CODEQV LIKE {5} OR {5} IS NULL)"
                            + " AND (marca.cod_mar = '{6}' OR '{6}'= 'null')"
                            + " AND (STKBUS.IDESTKBUS = '{7}' OR '{7}'= 'null')"
                            + " AND (PRODUCTO.cod_pro IN({9}) OR '{8}'= 'null')",
                            new object[] { referencia, codubi.Replace("'", "''"), rubro.Replace("'", "''"), cbSTOCK, txCODART, txCODALT, marca.Replace("'", "''"), IdeStkBus.Replace("'", "''"), txITEMS.Replace("'", "''"),
                                txITEMS == "null" ? "null" : string.Join(",", txITEMS.Split(',').Select(s => "'" + s.Trim().Replace("'", "''") + "'")) })
                        + " GROUP BY stkart.invitado, stkart.estkart, stkart.codintexterno, producto.cod_art, marca.nom_mar, producto.detalle1, producto.detalle2, producto.detalle3, producto.estkart, producto.cod_pro, producto.diamet, producto.nrocam, producto.idecod_alt, rubro.nom_rub, MED_INT.NOM_MED, MEDIDAS.DES_MED, MED_INT.PRECIO,equivalencias.codeqv, STKBUS.QACTUAL, STKBUS.QRESERVA, STKBUS.QACTREAL"
                        + txCATWEB.ToUpper();

                if (cp != null)
                {
                    // The criteria dictionary is also imported as parameters of Context.DB before
                    // the query runs.
                    Context.DB.ImportParameters(cp);
                }

                dtResul = Context.Query(txORDEN);
            }
            catch (Exception e)
            {
                throw new Exception("Error al Consultar artículos: " + e.Message);
            }

            return dtResul;
        }

        public DataTable ConsultarArticulos(Dictionary<string, object> cp = null, int LosPrimeros = 0, bool SoloCantidadTotal = false, bool AmpliarBusqueda = false)
        {
            DataTable dtResul = new DataTable();
            string txORDENSQL = "";
            string txORDEN = null;
            string cadenaOR, cadenaOR1;

            try
            {
                if (cp != null)
                {
                    foreach (String atributo in cp.Keys)
                    {
                        switch (atributo)
                        {
                            case "MARCA":
                                // A null MARCA value makes the Split call throw, and that
                                // exception comes back wrapped by the catch below.
                                string SQLWHERE = cp[atributo] == null ? null : FuncionesComunes.NNString(cp[atributo]);

                                // Dividir por el carácter '+' y concatenar los items con 'OR'
                                cadenaOR = SQLWHERE.Split('+').Aggregate(string.Empty, (current, c) =>
                                    current + "marca.nom_mar"
                                    + (cp.Keys.Contains("DATOSADICIONALES") && FuncionesComunes.NNBoolean(cp["DATOSADICIONALES"]) ? " CONTAINING " : " STARTING WITH ")
                                    + "'" + c.ToUpper().Replace("'", "''") + "' OR ");
                                // Each part yields "expr STARTING WITH 'PART' OR ". Removing the
                                // last three characters drops the final "OR ". Example: "AB+CD"
                                // gives "(marca.nom_mar STARTING WITH 'AB' OR marca.nom_mar
                                // STARTING WITH 'CD' )". With DATOSADICIONALES true, CONTAINING
                                // replaces STARTING WITH.
                                txORDENSQL = txORDENSQL + " AND (" + cadenaOR.Substring(0, cadenaOR.Length - 3) + ")";
                                break;

                            case "ARTICULO":
                                // Unlike MARCA, the ARTICULO parts keep their case.
                                string SQLWHERE1 = cp[atributo] == null ? null : FuncionesComunes.NNString(cp[atributo]);

                                // Dividir por el carácter '+' y concatenar los items con 'OR'
                                cadenaOR1 = SQLWHERE1.Split('+').Aggregate(string.Empty, (current, c) =>
                                    current + "producto.cod_art"
                                    + (cp.Keys.Contains("DATOSADICIONALES") && FuncionesComunes.NNBoolean(cp["DATOSADICIONALES"]) ? " CONTAINING " : " STARTING WITH ")
                                    + "'" + c.Replace("'", "''") + "' OR ");
                                // Each widening step strips the trailing "OR " and appends "OR "
                                // plus one more group, so every part is tried against four
                                // expressions inside one parenthesised OR. With one part "X", the
                                // condition holds four comparisons.
                                if (AmpliarBusqueda)
                                {
                                    cadenaOR1 = cadenaOR1.Substring(0, cadenaOR1.Length - 3);
                                    cadenaOR1 = cadenaOR1 + "OR " + SQLWHERE1.Split('+').Aggregate(string.Empty, (current, c) =>
                                        current + "(producto.detalle2 || PRODUCTO.detalle1  || producto.estkart || ' '|| producto.detalle3 || ' ' || producto.nrocam || ' '  || producto.alt_tecnico  || ' ' || producto.Id_Reg1)"
                                        + (cp.Keys.Contains("DATOSADICIONALES") && FuncionesComunes.NNBoolean(cp["DATOSADICIONALES"]) ? " CONTAINING " : " STARTING WITH ")
                                        + "'" + c.Replace("'", "''") + "' OR ");
                                    cadenaOR1 = cadenaOR1.Substring(0, cadenaOR1.Length - 3);
                                    cadenaOR1 = cadenaOR1 + "OR " + SQLWHERE1.Split('+').Aggregate(string.Empty, (current, c) =>
                                        current + "(rubro.nom_rub || producto.alt_tecnico || rubro.alt_rub)"
                                        + (cp.Keys.Contains("DATOSADICIONALES") && FuncionesComunes.NNBoolean(cp["DATOSADICIONALES"]) ? " CONTAINING " : " STARTING WITH ")
                                        + "'" + c.Replace("'", "''") + "' OR ");
                                    cadenaOR1 = cadenaOR1.Substring(0, cadenaOR1.Length - 3);
                                    cadenaOR1 = cadenaOR1 + "OR " + SQLWHERE1.Split('+').Aggregate(string.Empty, (current, c) =>
                                        current + "(producto.Id_Reg1||producto.orden_id || producto.prov_id || producto.red_id || producto.refubi || producto.caracteristica || producto.id_Imagenes || producto.id_Etiquetas || producto.registro_Eci || producto.sync || producto.keywords || producto.prov_codigo || producto.prov_codigo2)"
                                        + (cp.Keys.Contains("DATOSADICIONALES") && FuncionesComunes.NNBoolean(cp["DATOSADICIONALES"]) ? " CONTAINING " : " STARTING WITH ")
                                        + "'" + c.Replace("'", "''") + "' OR ");
                                }
                                // The last group still ends in "OR ", which this Substring drops
                                // in both the plain and the widened case.
                                txORDENSQL = txORDENSQL + " AND (" + cadenaOR1.Substring(0, cadenaOR1.Length - 3) + ")";
                                break;

                            case "DESUBI":
                                // The @-named conditions from here to ESTADO take their values
                                // from cp through ImportParameters, so each key must equal its
                                // parameter name.
                                txORDENSQL += " AND ubicacion.desubi CONTAINING @DESUBI";
                                break;
                            case "RUBRO":
                                txORDENSQL += " AND rubro.nom_rub CONTAINING @RUBRO";
                                break;
                            case "CODINT":
                                txORDENSQL += " AND producto.cod_int = @CODINT";
                                break;
                            case "CODPRO":
                                txORDENSQL += " AND producto.cod_pro = @CODPRO";
                                break;
                            case "CODALT":
                                txORDENSQL += " AND equivalencias.codeqv CONTAINING @CODALT";
                                break;
                            case "CODIGO":
                                txORDENSQL += " AND producto.cod_art = @CODIGO";
                                break;
                            case "CODMAR":
                                txORDENSQL += " AND marca.cod_mar = @CODMAR";
                                break;
                            case "CODMON":
                                txORDENSQL += " AND producto.cod_mon = @CODMON";
                                break;
                            case "ESTADO":
                                txORDENSQL += " AND producto.estado = @ESTADO";
                                break;
                            case "COD_TXT":
                                // The value is used two ways: upper-cased for CONTAINING, and as
                                // given for LIKE, so a % in it acts as a wildcard there.
                                txORDENSQL = txORDENSQL + " AND (stkart.codintexterno CONTAINING '" + FuncionesComunes.NNString(cp[atributo]).ToUpper().Replace("'", "''") + "' "
                                        + " OR stkart.codintexterno LIKE '" + FuncionesComunes.NNString(cp[atributo]).Replace("'", "''") + "')";
                                break;
                            case "STKART":
                                // For STKART, STKDES and STKBUS, the value 2 means no filter. Any
                                // other value is a bound: STKART is a minimum on estkart, STKDES a
                                // maximum on estkart, and STKBUS a minimum on QACTUAL.
                                if (FuncionesComunes.NNInt16(cp[atributo]) != 2)
                                    txORDENSQL = txORDENSQL + " AND stkart.estkart >= " + FuncionesComunes.NNInt16(cp[atributo]).ToString();
                                break;
                            case "STKDES":
                                if (FuncionesComunes.NNInt16(cp[atributo]) != 2)
                                    txORDENSQL = txORDENSQL + " AND stkart.estkart <= " + FuncionesComunes.NNInt16(cp[atributo]).ToString();
                                break;
                            case "STKBUS":
                                if (FuncionesComunes.NNInt16(cp[atributo]) != 2)
                                    txORDENSQL = txORDENSQL + " AND STKBUS.QACTUAL >= " + FuncionesComunes.NNInt16(cp[atributo]).ToString();
                                break;
                            // DATOSADICIONALES adds no condition. It is only read inside MARCA and
                            // ARTICULO, through Keys.Contains, so the order of the keys doesn't
                            // matter.
                            case "DATOSADICIONALES":
                                break;
                            case "CMAYOR":
                                // CMAYOR and CMENOR give a lower and an upper bound on the same
                                // column, producto.cmayor.
                                txORDENSQL = txORDENSQL + " AND producto.cmayor >= " + (FuncionesComunes.NNInt32(cp[atributo]).ToString());
                                break;
                            case "CMENOR":
                                txORDENSQL = txORDENSQL + " AND producto.cmayor <= " + (FuncionesComunes.NNInt32(cp[atributo]).ToString());
                                break;
                            default:
                                // Any other key is taken as a column expression compared with a
                                // parameter of the same name. Example: key "producto.unidad" gives
                                // "AND producto.unidad = @producto.unidad".
                                txORDENSQL = txORDENSQL + " AND " + atributo + " = @" + atributo + " ";
                                break;
                        }
                    }
                }
                if (SoloCantidadTotal)
                {
                    // The count query returns one row with RC. The ORDER BY is skipped below for
                    // it.
                    txORDEN = " SELECT COUNT(*) AS RC";
                }
                else
                {
                    txORDEN = " SELECT";
                    // FIRST n limits the rows returned. With 0 or a negative value, there is no
                    // limit.
                    if (LosPrimeros > 0)
                        txORDEN = " SELECT FIRST " + LosPrimeros.ToString();

                    txORDEN += " " + "producto.cod_art AS CODART,marca.nom_mar,producto.detalle1,  producto.detalle3, producto.estkart, producto.detalle2,producto.detalle4 ," +
                    "rubro.nom_rub,producto.unidad,producto.cmayor,marca.cod_mar,producto.reporden,producto.FECHAACT,  " +
                    "STKBUS.QACTUAL,producto.cod_pro,STKART.ESTMIN,STKART.ESTMAX,ubicacion.desubi,ubi,STKBUS.QRESERVA,STKBUS.QSOLICITADA,producto.impint,producto.observac,  " +
                    "equivalencias.codeqv,producto.regimp,producto.tasaifv,moneda.des_mon,producto.regcpr,producto.regcfr,  " +
                    "producto.regigr,producto.regiib,producto.regigv,producto.regpgr,producto.regpib, " +
                    "producto.cif,producto.cod_mon,producto.estado,producto.tasaiso,producto.vol_cal,producto.q_consumida, " +
                    "PRODUCTO.REGIMEN,PRODUCTO.NROCAM,PRODUCTO.DIAMET, producto.refubi, producto.caracteristica, producto.medidas,producto.id_reg1,producto.orden_id, producto.prov_id, producto.red_id, producto.id_Imagenes, producto.id_Etiquetas, producto.registro_Eci, producto.sync, producto.keywords, producto.prov_codigo, producto.prov_codigo2, STKART.CODINTEXTERNO";
                }

                // The base filter keeps products with mtrpar 'N' whose mtrcta isn't 'S'. nvl turns
                // a NULL mtrcta into '' so those rows stay.
                txORDEN = txORDEN + " FROM ((((((producto INNER JOIN marca ON marca.cod_mar=producto.cod_mar) LEFT JOIN rubro ON producto.cod_rub=rubro.cod_rub)" +
                    "                  LEFT JOIN ubicacion ON ubicacion.CLAUBI = producto.refubi) " +
                    "                  LEFT JOIN equivalencias ON producto.cod_art=equivalencias.cod_art) LEFT JOIN moneda ON producto.cod_mon=moneda.cod_mon)  " +
                    "                  LEFT JOIN stkart ON producto.idecod_art=stkart.idecod_art) LEFT JOIN STKBUS ON producto.cod_art=STKBUS.COD_ART) " +
                    " WHERE producto.mtrpar = 'N' and nvl(producto.mtrcta,'')<>'S'" + txORDENSQL;
                if (!SoloCantidadTotal)
                    txORDEN += "  ORDER BY PRODUCTO.COD_ART";

                if (cp != null)
                {
                    // This supplies the @-named parameters used by the conditions above.
                    Context.DB.ImportParameters(cp);
                }

                dtResul = Context.Query(txORDEN);
            }
            catch (Exception e)
            {
                throw new Exception("Error al Consultar artículos: " + e.Message);
            }

            return dtResul;
        }

        /// <summary>
        /// Lists STKART and the serial's ASI for each serial of a stock movement of the asiento
        /// asi, joining MOVSTK and MOVSERIALES on NROREG. Unlike the searches, the error keeps the
        /// original exception as its inner exception.
        /// </summary>
        public DataTable ConsultarSerialesVenta(int asi)
        {
            DataTable dtResul;
            try
            {
                string txORDEN = "SELECT MOVSTK.STKART, MOVSERIALES.ASI "
                                + " FROM MOVSTK INNER JOIN MOVSERIALES ON MOVSTK.NROREG=MOVSERIALES.NROREG"
                                + " WHERE MOVSTK.ASI=@asi";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("@asi",asi);
                dtResul = Context.Query(txORDEN);                    
            }
            catch (Exception e)
            {
                throw new Exception("Error al ConsultarSerialesVenta", e);
            }
            return dtResul;
        }

        /// <summary>
        /// Converts a search value into a procedure argument. A null or empty value becomes DBNull,
        /// and so does the text "null" in any case when nullTextual is set. Example: "NULL" gives
        /// DBNull with true but stays "NULL" with false.
        /// </summary>
        private static object ValorParametroProcedimiento(string valor, bool nullTextual)
        {
            if (string.IsNullOrEmpty(valor) || (nullTextual && string.Equals(valor, "null", StringComparison.OrdinalIgnoreCase)))
                return DBNull.Value;
            return valor;
        }
    }            
}
