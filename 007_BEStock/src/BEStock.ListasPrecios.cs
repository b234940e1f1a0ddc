/*
 * Builds and runs price-list queries for articles and works out the pricing chain from replacement
 * cost to final total. ConsultarListaPrecios reads filters from a dictionary and assembles a WHERE
 * text in which each unset optional condition becomes 1=1. It binds values on the shared
 * Context.DB and passes the text to Context.Query. Some lookups clear Context.DB parameters before
 * binding, while others only add to whatever the collection already holds. All CalcularPrecios
 * overloads end in one full version that either derives list price and total from cost, or derives
 * margin or cost from a fixed list price or total, using AplicarBonificacion and AplicarUtilidad
 * for chained '+'-separated percentages.
 */
using Dapper;
using System;
using System.Collections.Generic;
using System.Data;
using SylaVel;
using Comunes;

namespace BE_Stock
{
    public partial class BEStock
    {
        /// <summary>
        /// Turns a dictionary of filters into one WHERE text plus bound parameters and returns the
        /// rows Context.Query gives back; conditions that need a subselect are collected in sCON
        /// and appended after the fixed chain.
        /// </summary>
        public DataTable ConsultarListaPrecios(Dictionary<string, object> cp)
        {
            // Collects extra " and ..." conditions; it starts empty, so with no such filters
            // nothing is appended after the main chain.
            string sCON = "";

            int FilCodArt = 0;
            bool FilCodHoy = false;
            int FilCodNgc = 0;
            string FilNomArt = "";
            string FilCatArt = "";
            int FilTipArt = 0;
            // FilSubArt and FilMarArt start at 4 and 6 rather than 0, so the category branch that
            // uses them is taken unless the caller passes FilMarArt = 0 explicitly.
            int FilSubArt = 4;
            int FilMarArt = 6;
            int FilCodOpe = 0;
            int FilCodGrp = 0;
            int FilCodPer = 0;
            int FilCodTpC = 0;
            string FilCandad = "";
            string FilCatego = "";
            string FilCatDet = "";
            bool bNegNka = false;
            bool bNegFpg = false;
            string FilCodCon = "";
            string FilNumCon = "";
            int FilGrpArt = 0;
            bool bGrpPai = false;
            int FilNumLpa = 0;
            System.DateTime sFecha = System.DateTime.Now;

            DataTable dt;

            // Keys are matched case-sensitively, so "filCandad" and "filCatego" must arrive with a
            // lower-case f. Keys not listed are ignored, and filters that are absent keep the
            // defaults above.
            foreach (var kvp in cp)
            {
                switch (kvp.Key)
                {
                    case "FilCodArt":
                        FilCodArt = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilCodHoy":
                        FilCodHoy = Comunes.FuncionesComunes.NNBoolean(kvp.Value);
                        break;
                    case "FilCodNgc":
                        FilCodNgc = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilNomArt":
                        FilNomArt = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "FilCatArt":
                        FilCatArt = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "FilTipArt":
                        FilTipArt = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilSubArt":
                        FilSubArt = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilMarArt":
                        FilMarArt = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilCodOpe":
                        FilCodOpe = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilCodGrp":
                        FilCodGrp = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilCodPer":
                        FilCodPer = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilCodTpC":
                        FilCodTpC = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "filCandad":
                        FilCandad = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "filCatego":
                        FilCatego = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "FilCatDet":
                        FilCatDet = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "bNegNka":
                        bNegNka = Comunes.FuncionesComunes.NNBoolean(kvp.Value);
                        break;
                    case "bNegFpg":
                        bNegFpg = Comunes.FuncionesComunes.NNBoolean(kvp.Value);
                        break;
                    case "FilNumCon":
                        FilNumCon = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "FilCodCon":
                        FilCodCon = Comunes.FuncionesComunes.NNString(kvp.Value);
                        break;
                    case "bGrpPai":
                        bGrpPai = Comunes.FuncionesComunes.NNBoolean(kvp.Value);
                        break;
                    case "FilGrpArt":
                        FilGrpArt = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                    case "FilNumLpa":
                        FilNumLpa = Comunes.FuncionesComunes.NNInt32(kvp.Value);
                        break;
                }
            }

            try
            {
                string sCatDet;
                string sFilCatDet;
                string sConCatDet;
                string sqlwhere;
                string sQuery;
                string sValCtg = null;
                // The article-number list is parsed only when FilNomArt has text and no FilCodNgc
                // is given. Numbers are separated by '}', and 'a{b' means the range a to b.
                if (!string.IsNullOrEmpty(Comunes.FuncionesComunes.Trim(FilNomArt)) && (FilCodNgc == 0))
                {
                    int iPos = 0;
                    int iPie = 0;
                    string sLisCatDet = null;
                    int iImput = 0;
                    int iImpu2 = 0;
                    int iMinCat = 0;
                    int iMaxCat = 0;
                    // Seeding with 1<>1 lets every alternative be appended as " or ...". An empty
                    // list therefore closes as " where ( 1<>1 )", which matches no row.
                    sLisCatDet = " where ( 1<>1 ";
                    iPos = 0;
                    iPie = 1;
                    // First pass, with 1-based positions: each segment that ends at '}' and has no
                    // '{' becomes an equality. The tail after the last '}' is handled in the else
                    // branch. For example, "7" finds no '}' and no '{', reads Mid(1,1) = 7 and
                    // appends " or p.numero_ = 7".
                    while (iPie <= Comunes.FuncionesComunes.Len(Comunes.FuncionesComunes.Trim(FilNomArt)))
                    {
                        iPos = Comunes.FuncionesComunes.InStr(iPie, Comunes.FuncionesComunes.Trim(FilNomArt), "}");
                        if (iPos != 0)
                        {
                            iImpu2 = Comunes.FuncionesComunes.InStr(1, Comunes.FuncionesComunes.Mid(FilNomArt, iPie, iPos - iPie), "{");
                            if (iImpu2 == 0)
                            {
                                iImput = Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.Mid(FilNomArt, iPie, iPos - iPie)));
                                // The trailing '}' is only a marker. After both passes every '}'
                                // is replaced with " or p.numero_ = ".
                                sLisCatDet = sLisCatDet + " or p.numero_ = " + iImput.ToString() + "}";
                            }

                            iPie = iPos + 1;
                        }
                        else
                        {
                            iPos = Comunes.FuncionesComunes.InStr(iPie, Comunes.FuncionesComunes.Trim(FilNomArt), "{");
                            // Setting iImpu2 just past the end of the text both bounds the tail
                            // segment and ends the loop, because iPie becomes greater than the
                            // length.
                            iImpu2 = 1 + Comunes.FuncionesComunes.Len(FilNomArt);
                            if (iPos == 0)
                            {
                                iImput = Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.Mid(FilNomArt, iPie, iImpu2 - iPie)));
                                sLisCatDet = sLisCatDet + " or p.numero_ = " + iImput.ToString();
                            }

                            iPie = iImpu2;
                        }
                    }

                    // Second pass for ranges. The number before '{' is the lower bound, and the
                    // number after it, up to the next '}' or the end, is the upper bound. For
                    // "3{9": '{' is at 2, so iImput = Val(Mid(1,1)) = 3. There is no '}', so
                    // iMaxCat = Val(Mid(3,1)) = 9, and " or (p.numero_ between 3 and 9)" is
                    // appended.
                    iPie = 1;
                    while (iPie < Comunes.FuncionesComunes.Len(Comunes.FuncionesComunes.Trim(FilNomArt)))
                    {
                        iPos = Comunes.FuncionesComunes.InStr(iPie, Comunes.FuncionesComunes.Trim(FilNomArt), "{");
                        if (iPos > 0)
                        {
                            if (iPie == 1)
                            {
                                // Before the first range is appended, a '}' is added when single
                                // numbers were already listed and the text does not already end
                                // with one.
                                if (sLisCatDet != " where ( 1<>1 " && Comunes.FuncionesComunes.Mid(sLisCatDet, Comunes.FuncionesComunes.Len(sLisCatDet), 1) != "}")
                                {
                                    sLisCatDet = sLisCatDet + "}";
                                }
                            }

                            iImput = Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.Mid(FilNomArt, Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.IIf(iPie == 1, iPie, iPie + 1)), iPos - iPie)));
                            iImpu2 = Comunes.FuncionesComunes.InStr(iPos, Comunes.FuncionesComunes.Trim(FilNomArt), "}");
                            iMinCat = Comunes.FuncionesComunes.InStr(iPos + 1, Comunes.FuncionesComunes.Trim(FilNomArt), "{");
                            if (iImpu2 > 0)
                            {
                                iMaxCat = Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.Mid(FilNomArt, iPos + 1, iImpu2 - iPos)));
                                iPie = iImpu2;
                            }
                            else
                            {
                                iMaxCat = Comunes.FuncionesComunes.NNInt32(Comunes.FuncionesComunes.Val(Comunes.FuncionesComunes.Mid(FilNomArt, iPos + 1, Comunes.FuncionesComunes.Len(FilNomArt) - iPos)));
                                iPie = Comunes.FuncionesComunes.Len(FilNomArt);
                            }

                            // A '}' marker follows a range only when both a closing '}' and
                            // another '{' come after it, that is, when more entries follow.
                            sLisCatDet = sLisCatDet + " or (p.numero_ between " + iImput.ToString() + " and " + iMaxCat.ToString() + ")" + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(iImpu2 > 0 && iMinCat > 0, "}", ""));
                        }
                        else
                        {
                            break;
                        }
                    }

                    sLisCatDet = sLisCatDet + ")";
                    sLisCatDet = Comunes.FuncionesComunes.Replace(sLisCatDet, "}", " or p.numero_ = ");
                    if (!string.IsNullOrEmpty(sLisCatDet))
                    {
                        // The parsed list becomes a subselect on p.id_, joined to the other
                        // conditions with "and".
                        sCON = sCON + " and p.id_ in (select p.id_ " + sLisCatDet;
                    }
                }

                // The category filter applies only when FilCatArt has text and FilTipArt is 0. Two
                // successive ExtractValor calls on FilCatArt give the ctg_ column suffix and then
                // the value bound as @ValCtg, so only the checked suffix is spliced into the text.
                if (!string.IsNullOrEmpty(Comunes.FuncionesComunes.Trim(FilCatArt)) && (FilTipArt == 0))
                {
                    string sqlCatego = null;
                    if (FilMarArt != 0)
                    {
                        // The suffix is concatenated into SQL, so SufijoColumnaCategoria must
                        // check it first. An invalid suffix throws ArgumentException, which the
                        // catch below wraps.
                        sCatDet = SufijoColumnaCategoria(Comunes.FuncionesComunes.ExtractValor(ref FilCatArt, "{"));
                        sValCtg = Comunes.FuncionesComunes.ExtractValor(ref FilCatArt, "{");
                        sqlCatego = " having s.tipo_ = " + FilSubArt.ToString() + " and " + FilMarArt.ToString() + " and pk_.ctg_" + sCatDet + " = @ValCtg)";
                        sCON = sCON + " and p.id_ in (select p.id_ " + sqlCatego;
                    }
                    else
                    {
                        sConCatDet = SufijoColumnaCategoria(Comunes.FuncionesComunes.ExtractValor(ref FilCatArt, "{"));
                        sValCtg = Comunes.FuncionesComunes.ExtractValor(ref FilCatArt, "{");
                        sqlCatego = " having sc.ctg_" + sConCatDet + " = @ValCtg)";
                        sCON = sCON + " and p.id_ in (select p.id_ " + sqlCatego;
                    }
                }

                // When bGrpPai is set, this direct p.per_ condition is skipped and FilCodPer is
                // used at its own slot in the main chain, so only one of the two paths is ever
                // used.
                if ((FilCodPer != 0) && !bGrpPai)
                {
                    sCON = sCON + " and p.per_ = @FilCodPer";
                }

                if (FilCodHoy)
                {
                    sCON = sCON + " and p.hoy_ <> 0";
                }

                if (bNegFpg)
                {
                    sCON = sCON + " and p.fpg_ != 0";
                }

                if (bNegNka)
                {
                    sCON = sCON + " and p.nka_ != 0";
                }

                if (!string.IsNullOrEmpty(FilCodCon))
                {
                    // Compares cnd_ as strings, from the trimmed FilCodCon up to FilNumCon, which
                    // is not trimmed; both ends are inclusive.
                    sCON = sCON + " and p.cnd_>= @CndDes and p.cnd_ <= @CndHas";
                }

                sCatDet = null;
                sFilCatDet = null;
                sConCatDet = null;
                // FilCandad is split at ';' into up to three column suffixes. Each one is checked,
                // then becomes (ctg_<SUFFIX in upper case>=0), or 1=1 when that piece is empty.
                // With no FilCandad, all three become 1=1.
                sqlwhere = Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!string.IsNullOrEmpty(FilCandad), Comunes.FuncionesComunes.Trim(FilCandad), ""));
                sCatDet = SufijoColumnaCategoria(Comunes.FuncionesComunes.ExtractValor(ref sqlwhere, ";"));
                sFilCatDet = SufijoColumnaCategoria(Comunes.FuncionesComunes.ExtractValor(ref sqlwhere, ";"));
                sConCatDet = SufijoColumnaCategoria(Comunes.FuncionesComunes.ExtractValor(ref sqlwhere, ";"));
                sCatDet = Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(string.IsNullOrEmpty(sCatDet), "1=1", "(ctg_" + Comunes.FuncionesComunes.Ucase(sCatDet) + "=0)"));
                sFilCatDet = Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(string.IsNullOrEmpty(sFilCatDet), "1=1", "(ctg_" + Comunes.FuncionesComunes.Ucase(sFilCatDet) + "=0)"));
                sConCatDet = Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(string.IsNullOrEmpty(sConCatDet), "1=1", "(ctg_" + Comunes.FuncionesComunes.Ucase(sConCatDet) + "=0)"));
                // Each optional slot holds either a parameter token or 1=1, so the "and" chain
                // stays valid whichever filters are set. When FilNumLpa is 0, p.lpr_ is compared
                // with itself. FilGrpArt is written into the text as an integer literal, and sCON
                // goes last.
                sQuery = " where p.nun_>0 and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!string.IsNullOrEmpty(FilCatDet), "@FilCatArt", "1=1")) + " and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilCodNgc != 0, "@FilTipArt", "1=1")) + " and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilTipArt != 0, "@FilMarArt", "1=1")) + " and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilCodPer != 0 && bGrpPai, "@FilCodPer", "1=1")) + " and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilCodTpC != 0, "@FilCodTpC", "1=1")) + " and p.lpr_ = " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilNumLpa != 0, "@FilCandad", "p.lpr_")) + " and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilCodOpe != 0, "@FilCodArt", "1=1")) + " and p.nok_ <> 0 and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(FilCodArt != 0, "@FilCodNgc", "1=1")) + " and " + sCatDet + " and " + sFilCatDet + " and " + sConCatDet + " and " + Comunes.FuncionesComunes.NNString(Comunes.FuncionesComunes.IIf(!string.IsNullOrEmpty(FilCatego), "@FilCodCon", "1=1")) + " and p.ivt_ = " + FilGrpArt.ToString() + " and p.rgv_ <> 0" + sCON;
                // Clearing first keeps parameters from earlier calls on the shared Context.DB out
                // of this query. Every name is then bound whether or not the text refers to it.
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>("@FilCatArt", FilCatDet);
                Context.DB.AddParameter<int>("@FilTipArt", FilCodNgc);
                Context.DB.AddParameter<int>("@FilMarArt", FilTipArt);
                Context.DB.AddParameter<int>("@FilCodPer", FilCodPer);
                Context.DB.AddParameter<int>("@FilCodTpC", FilCodTpC);
                Context.DB.AddParameter<DateTime>("@sFecha", sFecha);
                Context.DB.AddParameter<int>("@FilCodArt", FilCodOpe);
                Context.DB.AddParameter<string>("@FilCodCon", FilCatego);
                Context.DB.AddParameter<int>("@FilCandad", FilNumLpa);
                Context.DB.AddParameter<int>("@FilCodNgc", FilCodArt);
                Context.DB.AddParameter<string>("@FilNomArt", sCatDet);
                Context.DB.AddParameter<string>("@FilCatDet", sFilCatDet);
                Context.DB.AddParameter<string>("@filCatego", sConCatDet);
                Context.DB.AddParameter<string>("@ValCtg", sValCtg);
                Context.DB.AddParameter<string>("@CndDes", Comunes.FuncionesComunes.Trim(FilCodCon));
                Context.DB.AddParameter<string>("@CndHas", FilNumCon);
                // When FilCodGrp is 0, @FilGrpArt is still bound, but as the string "null" and not
                // as an integer.
                if (FilCodGrp != 0)
                {
                    Context.DB.AddParameter<int>("@FilGrpArt", FilCodGrp);
                }
                else
                {
                    Context.DB.AddParameter<string>("@FilGrpArt", "null");
                }

                dt = Context.Query(sQuery);
            }
            catch (Exception ex)
            {
                // Any failure, including a rejected category suffix, is rethrown with this message
                // and the original exception as its inner exception.
                throw new System.Exception("Error consultar lista de precio ", ex);
            }

            return dt;
        }

        /// <summary>
        /// Checks a column suffix before it is pasted into SQL. A null or empty suffix comes back
        /// unchanged. Otherwise the trimmed text must contain only letters, digits or '_'. For
        /// example, " ab_1 " returns "ab_1", and "a-b" throws with the untrimmed input in the
        /// message.
        /// </summary>
        private static string SufijoColumnaCategoria(string sufijo)
        {
            if (string.IsNullOrEmpty(sufijo))
            {
                return sufijo;
            }

            string s = sufijo.Trim();
            foreach (char c in s)
            {
                if (!char.IsLetterOrDigit(c) && c != '_')
                {
                    throw new ArgumentException("Categoria no valida: " + sufijo);
                }
            }

            return s;
        }

        public DataTable ConsultarPreciosPorLista(string sCodArt)
        {
            string sQuery = "CALL SP_ConsultarListaPrecioArticulo ";
            if (!(string.IsNullOrEmpty(sCodArt)))
            {
                sQuery = sQuery + ";";
                Context.DB.AddParameter<string>("@NumNgc", sCodArt);
            }
            else
            {
                sQuery = sQuery + ";";
            }

            return Context.Query(sQuery);
        }

        /// <summary>
        /// Returns the rows of vB_ListaPreciosArticulos for one article. The article code is bound,
        /// but moneda, today's date and FilCategoDet are concatenated into the text. FilCategoDet
        /// is appended as it is, so it must be empty or a complete fragment that starts with " AND
        /// ...". For moneda 2 the text ends "AND vig_ = 2 AND vcn_ &lt;= 'yyyy-MM-dd' ".
        /// </summary>
        public DataTable ConsultarListaPreciosArticulo(string codArt, int moneda = 0, string FilCategoDet = "")
        {
            DataTable dtPreciosArticulo = new DataTable();
            // Uses local time, so only rows with vcn_ on or before the local date are returned.
            string currentDate = DateTime.Now.ToString("yyyy-MM-dd");

            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>("@Cod_Art", codArt);
                string sQuery = "SELECT * FROM vB_ListaPreciosArticulos WHERE id_ = @Cod_Art" + " AND vig_ = " + moneda.ToString() + " AND vcn_ <= '" + currentDate + "' " + FilCategoDet;
 
                // Ejecutar la consulta y obtener los resultados
                dtPreciosArticulo = Context.Query(sQuery);
            }
            catch (Exception ex)
            {
                // Rethrows with the original exception as the inner exception.
                throw new System.Exception("Error consultar lista de precios del articulo ", ex);
            }

            // Retornar el DataTable con los resultados
            return dtPreciosArticulo;
        }
        
        public DataTable ConsultarCostosProveedor(string pszCodArt)
        {
        string Fil = "CALL SP_ConsultarCostosProveedor";
            if (!(string.IsNullOrEmpty(pszCodArt)))
            {
                Fil = Fil + ";";
                Context.DB.AddParameter<string>("@Cod_Art", pszCodArt);
            }
            else
            {
                Fil = Fil + ";";
            }

            return Context.Query(Fil);
        }

        /// <summary>
        /// Convenience overload: FijaTotal is false. The next two overloads also set FijaLista, and
        /// then FijaCosto, to false.
        /// </summary>
        public void CalcularPrecios(ref decimal CosRep, ref string StrBon, ref string StrUti, decimal PorIva, ref decimal PorBon, ref decimal ValBon, ref decimal PorUti, ref decimal ValUti, ref decimal PreLis, ref decimal ValIva, ref decimal ImpInt, ref decimal TotIIn, ref decimal Total, ref decimal CosRea, bool FijaCosto, bool FijaLista)
        {
            this.CalcularPrecios(ref CosRep, ref StrBon, ref StrUti, PorIva, ref PorBon, ref ValBon, ref PorUti, ref ValUti, ref PreLis, ref ValIva, ref ImpInt, ref TotIIn, ref Total, ref CosRea, FijaCosto, FijaLista, false);
        }

        public void CalcularPrecios(ref decimal CosRep, ref string StrBon, ref string StrUti, decimal PorIva, ref decimal PorBon, ref decimal ValBon, ref decimal PorUti, ref decimal ValUti, ref decimal PreLis, ref decimal ValIva, ref decimal ImpInt, ref decimal TotIIn, ref decimal Total, ref decimal CosRea, bool FijaCosto)
        {
            this.CalcularPrecios(ref CosRep, ref StrBon, ref StrUti, PorIva, ref PorBon, ref ValBon, ref PorUti, ref ValUti, ref PreLis, ref ValIva, ref ImpInt, ref TotIIn, ref Total, ref CosRea, FijaCosto, false, false);
        }

        public void CalcularPrecios(ref decimal CosRep, ref string StrBon, ref string StrUti, decimal PorIva, ref decimal PorBon, ref decimal ValBon, ref decimal PorUti, ref decimal ValUti, ref decimal PreLis, ref decimal ValIva, ref decimal ImpInt, ref decimal TotIIn, ref decimal Total, ref decimal CosRea)
        {
            this.CalcularPrecios(ref CosRep, ref StrBon, ref StrUti, PorIva, ref PorBon, ref ValBon, ref PorUti, ref ValUti, ref PreLis, ref ValIva, ref ImpInt, ref TotIIn, ref Total, ref CosRea, false, false, false);
        }

        /// <summary>
        /// Uses a local CosRea, so the caller does not receive the bonus-net cost.
        /// </summary>
        public void CalcularPrecios(ref decimal CosRep, ref string StrBon, ref string StrUti, decimal PorIva, ref decimal PorBon, ref decimal ValBon, ref decimal PorUti, ref decimal ValUti, ref decimal PreLis, ref decimal ValIva, ref decimal ImpInt, ref decimal TotIIn, ref decimal Total)
        {
            decimal CosRea = 0m;
            this.CalcularPrecios(ref CosRep, ref StrBon, ref StrUti, PorIva, ref PorBon, ref ValBon, ref PorUti, ref ValUti, ref PreLis, ref ValIva, ref ImpInt, ref TotIIn, ref Total, ref CosRea, false, false, false);
        }

        /// <summary>
        /// Chooses a mode from the flags. With FijaTotal, it works backwards from Total. With
        /// FijaLista and FijaCosto, it keeps cost and list price and derives the margin. With
        /// FijaLista alone, it keeps the list price and derives the cost. Otherwise it works
        /// forwards from CosRep to PreLis and Total. FijaTotal overrides the other two flags.
        /// </summary>
        public void CalcularPrecios(ref decimal CosRep, ref string StrBon, ref string StrUti, decimal PorIva, ref decimal PorBon, ref decimal ValBon, ref decimal PorUti, ref decimal ValUti, ref decimal PreLis, ref decimal ValIva, ref decimal ImpInt, ref decimal TotIIn, ref decimal Total, ref decimal CosRea, bool FijaCosto, bool FijaLista, bool FijaTotal)
        {
            // SubTot starts at the cost and is passed by ref first through the bonus and then
            // through the margin, so it holds each stage of the chain.
            decimal SubTot = CosRep;

            if (!FijaTotal)
            {
                if (!FijaLista)
                {
                    if (CosRep > 0)
                    {
                        // Forward case. With CosRep 100, StrBon "10+5", StrUti "30", PorIva 21 and
                        // ImpInt 0: the bonus gives 90, then 85.5, so ValBon = 14.5 and CosRea =
                        // 85.5. The margin gives 111.15 = PreLis, ValIva = 23.3415, and Total =
                        // 134.4915 plus TotIIn.
                        this.AplicarBonificacion(CosRep, StrBon, ref PorBon, ref ValBon, ref SubTot, false, true);
                        CosRea = SubTot;
                        this.AplicarUtilidad(StrUti, ref PorUti, ref ValUti, ref SubTot, false, true);
                        PreLis = SubTot;
                        ValIva = Math.Round(PorIva * PreLis / 100m, 4);
                        // TotIIn is recalculated only when ImpInt is positive; otherwise the value
                        // the caller passed in is added to Total unchanged.
                        if (ImpInt > 0)
                        {
                            // The internal tax is charged on the cost net of bonus, not on the
                            // list price. With ImpInt 5 in the example above, it is (100 - 14.5) /
                            // 100 * 5 = 4.275.
                            TotIIn = Math.Round((CosRep - ValBon) / 100m * ImpInt, 4);
                        }

                        Total = PreLis + ValIva + TotIIn;
                    }
                    else
                    {
                        // With no positive cost, every output is zeroed. CosRea and ImpInt keep
                        // their incoming values.
                        PorBon = 0;
                        ValBon = 0;
                        PorUti = 0;
                        ValUti = 0;
                        PreLis = 0;
                        ValIva = 0;
                        TotIIn = 0;
                        Total = 0;
                    }
                }
                else
                {
                    decimal _ValBon = 0;

                    if (FijaCosto)
                    {
                        // Cost and list price are both held. The bonus comes from the numeric
                        // PorBon, not from StrBon, and the margin follows from them. With CosRep
                        // 100, PorBon 10 and PreLis 135: _ValBon = 10, so PorUti = (135/90 - 1) *
                        // 100 = 50.
                        _ValBon = Math.Round((CosRep / 100m) * PorBon, 4);
                        if (CosRep != 0)
                        {
                            PorUti = Math.Round((PreLis / (CosRep - _ValBon) - 1m) * 100m, 6);
                        }
                        else
                        {
                            PorUti = 0;
                        }

                        // decimal.ToString uses the current culture, so the decimal separator in
                        // StrUti follows the thread's culture.
                        StrUti = PorUti.ToString();
                        // In this branch the IVA stays local and only goes into Total; the ValBon
                        // and ValIva outputs are not updated.
                        decimal _ValIvaA = Math.Round(PreLis / 100M * PorIva, 4);
                        TotIIn = Math.Round(((CosRep - _ValBon) / 100M) * ImpInt, 4);
                        Total = PreLis + _ValIvaA + TotIIn;
                    }
                    else
                    {
                        // When the strings are present, PorBon and PorUti are first refreshed from
                        // them; otherwise the numeric values passed in are used to back out the
                        // cost.
                        if (!string.IsNullOrEmpty(StrBon))
                        {
                            this.AplicarBonificacion(CosRep, StrBon, ref PorBon, ref ValBon, ref SubTot, false, true);
                        }

                        if (!string.IsNullOrEmpty(StrUti))
                        {
                            this.AplicarUtilidad(StrUti, ref PorUti, ref ValUti, ref SubTot, false, true);
                        }

                        // Reverses both markups. For example, with PreLis 135, PorUti 50 and
                        // PorBon 10: 135 / 1.5 = 90, and 90 / 0.9 = 100 = CosRep.
                        CosRep = Math.Round(PreLis / (1m + PorUti / 100m) / (1m - PorBon / 100m), 4);
                        _ValBon = Math.Round(CosRep / 100M * PorBon, 4);
                        decimal _ValIvaA = Math.Round(PreLis / 100M * PorIva, 4);
                        TotIIn = Math.Round(((CosRep - _ValBon) / 100M) * ImpInt, 4);
                        Total = PreLis + _ValIvaA + TotIIn;
                    }
                }
            }
            else
            {
                // Total is held. The internal tax is taken out, then the IVA is divided out. With
                // Total 121, CosRep 80, PorBon 0, ImpInt 0 and PorIva 21: PreLis = 100, ValIva =
                // 21, and PorUti = (100/80 - 1) * 100 = 25.
                ValBon = Math.Round(CosRep / 100m * PorBon, 4);
                TotIIn = Math.Round((CosRep - ValBon) / 100m * ImpInt, 4);
                PreLis = Math.Round((Total - TotIIn) / (1m + PorIva / 100m), 4);
                ValIva = Math.Round(PreLis / 100m * PorIva, 4);

                // With zero cost, PorUti and StrUti keep their incoming values. StrUti is rounded
                // to 4 places, while PorUti keeps 6.
                if (CosRep != 0)
                {
                    PorUti = Math.Round((PreLis / (CosRep - ValBon) - 1m) * 100m, 6);
                    StrUti = Comunes.FuncionesComunes.NNString(Math.Round((PreLis / (CosRep - ValBon) - 1m) * 100m, 4));
                }
            }

            // Every mode ends by rounding Total to 4 decimals.
            Total = Math.Round(Total, 4);
        }

        /// <summary>
        /// Applies '+'-separated discounts in sequence, each on what remains after the previous
        /// one, so they compound rather than add. For example, "10+10" on 100 removes 10 and then
        /// 9, giving ValBon 19 and PorBon 19. An empty StrBon leaves every ref value untouched.
        /// </summary>
        private void AplicarBonificacion(decimal CosRep, string StrBon, ref decimal PorBon, ref decimal ValBon, ref decimal SubTot, bool APorLis, bool APorCos)
        {
            if (!string.IsNullOrEmpty(StrBon))
            {
                ValBon = 0;
                string[] _ArrBon = StrBon.Split('+');
                foreach (var _StrBon in _ArrBon)
                {
                    // Each piece is read as a percentage; its amount is rounded to 4 places before
                    // it is subtracted and added to the total.
                    decimal _PorBon = Comunes.FuncionesComunes.NNDecimal(_StrBon);
                    decimal _ImpBon = Math.Round((_PorBon * SubTot / 100m), 4);
                    SubTot = SubTot - _ImpBon;
                    ValBon = ValBon + _ImpBon;
                }

                if (CosRep != 0)
                {
                    // PorBon is the overall discount relative to the original cost. When the cost
                    // is 0, PorBon keeps its earlier value.
                    PorBon = Math.Round((ValBon * 100m / CosRep), 4);
                }
            }
        }

        /// <summary>
        /// Compounds '+'-separated margins onto SubTot. PorCos multiplies by (1 + p/100) and PorLis
        /// by (1 - p/100). The callers in this file always pass PorLis false and PorCos true. For
        /// example, "20+10" on 100 gives 120, then 132, so PorUti = 32.
        /// </summary>
        private void AplicarUtilidad(string StrUti, ref decimal PorUti, ref decimal ValUti, ref decimal SubTot, bool PorLis, bool PorCos)
        {
            decimal _SubSub = SubTot;
            if (!string.IsNullOrEmpty(StrUti))
            {
                string[] _ArrUti = StrUti.Split('+');
                foreach (var _StrUti in _ArrUti)
                {
                    decimal _PorUti = Comunes.FuncionesComunes.NNDecimal(_StrUti);
                    if (PorLis)
                    {
                        SubTot = SubTot * (1m - _PorUti / 100m);
                    }

                    if (PorCos)
                    {
                        SubTot = SubTot * (1m + _PorUti / 100m);
                    }

                    if (!PorCos && !PorCos)
                    {
                        SubTot = SubTot * (1m + _PorUti / 100m);
                    }
                }

                // PorUti is rewritten as the effective compound percentage only when the starting
                // SubTot was not zero; otherwise the caller's value stays.
                if (_SubSub != 0)
                {
                    if (PorLis)
                    {
                        if (SubTot != 0)
                        {
                            PorUti = (_SubSub / Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.IIf(SubTot == 0, 1, SubTot)) - 1) * 100;
                        }
                        else
                        {
                            PorUti = 100;
                        }
                    }

                    if (PorCos)
                    {
                        PorUti = (SubTot / Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.IIf(_SubSub == 0, 1, _SubSub)) - 1) * 100;
                    }

                    if (!PorLis && !PorCos)
                    {
                        PorUti = (SubTot / Comunes.FuncionesComunes.NNDecimal(Comunes.FuncionesComunes.IIf(_SubSub == 0, 1, _SubSub)) - 1) * 100;
                    }
                }
            }
        }

        /// <summary>
        /// Returns the current negotiation and caches it in Negoci. A cached object that matches by
        /// code or by number is returned without a query unless Reconsultar is set. Otherwise the
        /// object is reused or created and then reloaded.
        /// </summary>
        public NEGOCIACIONES ObtenerNegociacionVigente(int id = 0, string sCod = "", bool Reconsultar = false)
        {
            if (Negoci == null)
            {
                Negoci = new NEGOCIACIONES(Context);
            }
            else if (Negoci.CODART_ == sCod || id == Negoci.NUMERO_)
            {
                if (!Reconsultar)
                {
                    return Negoci;
                }
            }

            // Parameters are added to Context.DB without clearing it first. The CALL text is the
            // same whichever arguments are given.
            string sQuery = "CALL SP_ObtenerNegociacionVigente";
            if (id!=0)
            {
                Context.DB.AddParameter<int>("@NumNgc", id);
                sQuery = sQuery + " ";
            }

            if (!string.IsNullOrEmpty(sCod))
            {
                Context.DB.AddParameter<string>("@Cod_Art", sCod);
                sQuery = sQuery + "";
            }

            sQuery = sQuery + ";";
            // The same CALL runs twice: once through GetNumber to get the number, and again to
            // fill dt, which happens only when the number is non-zero and Validar passes.
            Negoci.NUMERO_ = Context.DB.GetNumber(sQuery);
            if (Negoci.NUMERO_ != 0 && Negoci.Validar())
            {
                Negoci.dt = Context.Query(sQuery);
            }
            else
            {
                // When no valid negotiation is found, the cache is dropped and null is returned,
                // so the next call creates a new object.
                Negoci = null;
            }

            return Negoci;
        }

        // CONSULTAR PRECIOS DE UN ARTICULO EN ALGUNA LISTA
        public DataTable ConsultarPreciosPorLista(string CodArt, int NumLis)
        {
            // Clears the shared parameters, then binds both the article code and the list number
            // for the procedure.
            DataTable dt = new DataTable();
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter<string>("@Cod_Art", CodArt);
                Context.DB.AddParameter<int>("@Num_Lis", NumLis);
                 string sQuery = "CALL SP_ConsultarPreciosPorLista";
                dt = Context.Query(sQuery);
            }
            catch (Exception ex)
            {
                // The new exception is built without the caught one as its inner exception, so
                // callers see only this message.
                throw new System.Exception("Error al consultar precios... ");
            }

            return dt;
        }

    }
}
