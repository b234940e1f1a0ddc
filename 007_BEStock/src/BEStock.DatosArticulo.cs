/*
 * Reads article and stock data for the stock back-end: price-list article searches, compositions
 * and inputs, movement history, families, attributes, offers, discounts, per-warehouse and
 * per-position stock, and supplier prices. It also saves an article's input list. Most methods
 * share one pattern: clear the parameter set on Context.DB, add named parameters, build the SQL
 * text and run it through Context.Query or a scalar helper such as GetDecimal or GetString.
 * Several methods add parameters without clearing the set first. The supplier methods read the
 * current article from Articles.CODIGO_, so that object must be loaded before they are called. The
 * async variants take their SQL from Context.Queries.Familias and map rows with Dapper on
 * Context.DB.connection.
 */
using System;
using Comunes;
using System.Data;
using System.Linq;
using Dapper;
using SylaVel;
using BE_Queries;
using Comunes.Models.Stock;
using System.Collections.Generic;
using System.Threading.Tasks;


namespace BE_Stock
{
    public partial class BEStock
    {
        /// <summary>
        /// Builds a dynamic WHERE from the keys in cp. Each recognised key appends one " and ..."
        /// clause, and unknown keys add no text. Every cp entry is still imported as a parameter at
        /// the end, which is how placeholders such as :LisP, :Descr, :Cod and :SinEgresoFich get
        /// their values.
        /// </summary>
        public DataTable ConsultarArticulosListaPrecios(Dictionary<string, object> cp)
        {
            DataTable dtStr = new DataTable();
            string where = "";
            LISTAPRECIOS tl = new LISTAPRECIOS(Context);
            try
            {
                // Every clause is joined with AND, so the order in which the dictionary yields its
                // keys changes the SQL text but not the result set.
                foreach (string s in cp.Keys)
                {
                    switch (s)
                    {
                        case "Fam":
                            // A value of 2 adds no filter, and any other value filters by that
                            // code. For example, Fam = 5 appends " and a.INDEX_ = 5". SubFam and
                            // TipoFam work the same way on INDEX5 and INDEX6.
                            if (FuncionesComunes.NNInt16(cp[s]) != 2)
                                where += " and a.INDEX_ = " + FuncionesComunes.NNInt16(cp[s]).ToString();
                            break;
                        case "SubFam":
                            if (FuncionesComunes.NNInt16(cp[s]) != 2)
                                where += " and a.INDEX5 = " + FuncionesComunes.NNInt16(cp[s]).ToString();
                            break;
                        case "TipoFam":
                            if (FuncionesComunes.NNInt16(cp[s]) != 2)
                                where += " and a.INDEX6 = " + FuncionesComunes.NNInt16(cp[s]).ToString();
                            break;
                        case "LisP":
                            // Loads the price list with the given number. When it is flagged
                            // EXCLUS_, results are limited to codes listed in listapreciosart for
                            // that list. The subquery uses :LisP, which is bound from the same cp
                            // entry at the ImportParameters call.
                            tl.NUMERO_ = FuncionesComunes.NNInt16(cp[s]);
                            tl.Validar();
                            if (tl.EXCLUS_)
                            {
                                where += " AND TRIM(a.CODIGO_) in (select codart from listapreciosart where numero = :LisP)";
                            }
                            break;
                        case "codi":
                            // Splits the text on '+'. Each piece becomes a prefix (STARTING) test
                            // on the barcode when CodigoBarra is present and true, and otherwise
                            // on the code cast to BigInt. Pieces are joined with AND, and single
                            // quotes are doubled. For example, "12+34" ends as "...STARTING '12')
                            // AND(...STARTING '34') AND", and the Substring drops the final three
                            // characters "AND".
                            string where1 = System.Linq.Enumerable.Aggregate(
                                (FuncionesComunes.NNString(cp[s])).Split(new char[] { '+' }),
                                "",
                                (current, c) => current + "(Upper(TRIM(" + (cp.Keys.Contains("CodigoBarra") && FuncionesComunes.NNBoolean(cp["CodigoBarra"]) ? "a.CODBARRA" : "Cast(a.codigo_ AS BigInt)") + ")) STARTING '" + c.ToUpper().Replace("'", "''") + "') AND");
                            where += " and " + where1.Substring(0, where1.Length - 3) + " " ;
                            break;
                        case "Desc":
                            // Uses the same split as above, but the pieces are ORed inside
                            // parentheses, so a description starting with any one of the words
                            // matches. For "CAFE+TE", each piece ends with "') OR", and removing
                            // the last three characters " OR" leaves the closing "')".
                            string sqlDesc = System.Linq.Enumerable.Aggregate(
                                (FuncionesComunes.NNString(cp[s])).Split(new char[] { '+' }),
                                "",
                                (current, c) => current + "(Upper(TRIM(a.DESCRI_)) STARTING '" + c.ToUpper().Replace("'", "''") + "') OR");
                            where += " and (" + sqlDesc.Substring(0, sqlDesc.Length - 3) + ") ";
                            break;
                        // This flag and the next ones act on the key's presence alone. Their
                        // values are never read, so a false value still adds the clause.
                        case "SoloConStock":
                            where += " and a.STOCK_ > 0 ";
                            break;
                        case "SoloPedibles":
                            where += " and a.PEDIBL_ = 1 ";
                            break;
                        case "SoloIVAReducido":
                            where += " and a.INDICA_ = 2";
                            break;
                        // Descr and Cod do a case-insensitive "contains" match through bound
                        // parameters, unlike codi and Desc, which splice text into the SQL.
                        case "Descr":
                            where += " and upper(a.DESCRI_) like '%'||upper(:Descr)||'%'";
                            break;
                        case "Cod":
                            where += " and upper(a.CODIGO_) like '%'||upper(:Cod)||'%'";
                            break;
                        // The subquery takes the highest typev_ recorded in ventas_art for the
                        // article. An article with no rows there gives null, which passes neither
                        // "= 2" here nor "<> 2" in NoRestringirVenta.
                        case "RestringirVenta":
                            where += " and (select skip FIRST 1  max(typev_) from ventas_art where ventas_art.codart_ = a.codigo_ GROUP BY 1) = 2";
                            break;
                        case "NoRestringirVenta":
                            where += " and (select skip FIRST 1  max(typev_) from ventas_art where ventas_art.codart_ = a.codigo_ GROUP BY 1) <> 2";
                            break;
                        // index9 holds a single value per article. If both SoloFrescos and
                        // SoloCarnicos are passed, the clauses "index9 = 1" and "index9 = 2"
                        // together match no row.
                        case "SoloFrescos":
                            where += " and index9 = 1 ";
                            break;
                        case "SoloCarnicos":
                            where += " and index9 = 2 ";
                            break;
                        // Here only a non-null INDEX7 is required. The base query below also adds
                        // "INDEX7 <> :SinEgresoFich" when this key's value is a non-empty string.
                        case "SinEgresoFich":
                            where += " and a.INDEX7 is not null ";
                            break;
                    }
                }

                // The base filter keeps only articles with PEDIBL_ = 1. The FAMILIAS table is
                // left-joined once per classification column, so articles with missing codes still
                // appear with null descriptions. HaveImage is 1 when imagenes_art has any row for
                // the code and 0 otherwise. ORDER BY 2 sorts by the upper-cased description.
                string sql = @"SELECT
                       CAST(a.CODIGO_ AS BigInt) AS CODIGO,
                       upper(a.DESCRI_) as Producto,
                       a.STOCK_ as Stock,
                       a.CODBARRA As Codigo_Barra,
                       TRIM(A.CODIGOPROVEEDOR) AS CODIGOPROVEEDOR,
                       a.CODIGOALFABETICO AS CODIGOALTERNATIVO,
                       trim(ifnull(a.DESDETALLE,'')) as DescrDetalle,
                       TRIM(TFAM.DESCRIP) AS TFAMILIA,
                       TRIM(FAM1.DESCRIP) AS FAMILIA,
                       TRIM(FAM2.DESCRIP) AS SUBFAMILIA,
                       FAM3.DESCRIP AS MARCA,
                       FAM4.DESCRIP AS RUBRO,
                       FAM5.DESCRIP AS TIPOPROD,
                       o.DESCRIP AS ORIGEN,
                       (select iif(count(*) > 0,1,0) from imagenes_art where imagenes_art.codart = a.codigo_) as HaveImage
                    FROM ARTICULOS A
                    LEFT JOIN FAMILIAS as FAM1 ON (FAM1.CODIGO_ = A.INDEX_)
                    LEFT JOIN FAMILIAS as FAM2 ON (FAM2.CODIGO_ = A.INDEX5)
                    LEFT JOIN FAMILIAS as FAM3 ON (FAM3.CODIGO_ = A.ATRIB7)
                    LEFT JOIN FAMILIAS as FAM4 ON (FAM4.CODIGO_ = A.INDEX3)
                    LEFT JOIN FAMILIAS as FAM5 ON (FAM5.CODIGO_ = A.INDEX8)
                    LEFT JOIN OIGEN AS O ON (O.CODIGO_ = A.INDROR)
                    LEFT JOIN FAMILIAS AS TFAM ON (TFAM.CODIGO_ = A.INDEX6)
                    WHERE A.pedibl_ = 1 "
                    + (cp.Keys.Contains("SinEgresoFich") && !string.IsNullOrEmpty(FuncionesComunes.NNString(cp["SinEgresoFich"])) ? "AND a.INDEX7 <> :SinEgresoFich" : "")
                    + " "
                    + where
                    + " ORDER BY 2";

                // Must run before the query so that every placeholder added by the cp keys above
                // has a value.
                Context.DB.ImportParameters(cp);
                dtStr = Context.Query(sql);
            }
            catch (Exception e)
            {
                // Only the message text is kept, with the "@ConsultarArticulos" prefix; the inner
                // exception is not attached.
                throw new Exception("@ConsultarArticulos" + e.Message);
            }

            return dtStr;
        }
        /// <summary>
        /// Lists the inputs (CODINS) of an article. Each input's unit price comes from GetPrecioLA
        /// for list :LisPre, and PrecioTotal is quantity times that price. COSTOFINALINSUMO adds
        /// ALICUOTA_ percent to the FACTORES price, so PRECIO_ 100 with ALICUOTA_ 21 gives 121.00.
        /// On any error the method returns null instead of throwing.
        /// </summary>
        public DataTable ConsultarComposicion(string codArt = "", int listaPrecios = 0, string strWhere = "", decimal can = 1M)
        {
            try
            {
                string Sql = @"SELECT C.CODART,C.CODINS,Trim(A.DESCRI_) AS DESINS,C.CANTID_ AS Cantidad,A.PESO_,(select precio from GetPrecioLA(C.CODINS,:LisPre) LIMIT 1) as PrecioINS,(C.CANTID_ * (select precio from GetPrecioLA(C.CODINS,:LisPre) LIMIT 1)) as PrecioTotal, (select LIMIT 1 Cast(FA.PRECIO_ + (FA.PRECIO_ * FO.ALICUOTA_/100) AS NUMERIC(18,2)) from ARTICULOS AA INNER JOIN FAMILIAS AS FO ON (FO.CODIGO_ = atrib7) INNER JOIN FACTORES FA ON (FA.CODIGO_ = FO.INDICA_) WHERE AA.CODIGO_ = C.CODINS) AS COSTOFINALINSUMO
                    FROM COMPOSICION_ART AS C LEFT JOIN ARTICULOS AS A ON (A.CODIGO_ = C.CODINS)
                    WHERE C.CODART = :codArt ";

                // strWhere is spliced in as raw SQL after "and", before ORDER BY. It must be valid
                // text that uses the aliases C and A.
                if(!string.IsNullOrEmpty(strWhere))
                {
                    Sql += "and " + strWhere;
                }

                Sql += @" order by c.codins";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codArt); 
                Context.DB.AddParameter("LisPre", listaPrecios);
                Context.DB.AddParameter("cantidad", can);

                return Context.Query(Sql);
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Returns up to FirstRows movements for the article, newest first by date and then time.
        /// nTipo 1 keeps rows with a positive quantity, and 2 keeps zero or negative ones (a
        /// quantity of 0 maps to 2). A non-zero proveeNumint also filters on the transaction's
        /// proveen_. The inner join to TRANSAC drops movements with no matching transaction. On
        /// error the exception is swallowed and an empty table is returned.
        /// </summary>
        public DataTable ConsultarHistoricoArticulo(string codArt, int proveeNumint=0, int nTipo=1, int FirstRows = 50, string signo = "")
        {
            DataTable dtHis = new DataTable();
            try
            {
                // FirstRows, nTipo and proveeNumint are integers written straight into the SQL
                // text. Only codArt is passed as a parameter.
                string sql = @"SELECT FIRST " + FirstRows.ToString() + @"	ST.CODART,(IIF(ST.CANTID_ > 0, 1, 2)) as MOVIMIENTO, 
				    ST.CANTID_,c.DESNOM as DESTINO, ST.ORIGEN_, cd.DESNOM AS NOMORIGEN, ST.DESTIN_, ST.OPERAC_ , 
				    Cast(ST.FECHA_ AS Varchar(30)) AS FECHA, ST.HORA_, T.usuario_, (T.NUMRMT || T.PVENTA || T.NUMVEN) AS NumeroMovimiento, 
				    (st.CANTID_ * ST.PRECIO_) AS PRECIO
				    FROM STOCK_HIS ST 
				    INNER JOIN TRANSAC T ON (T.OPERAC_ = ST.OPERAC_ AND T.NUMERO_ = ST.NUMERO_) 
				    LEFT JOIN CLIENTES c on (c.numint_ = st.DESTIN_) 
				    left join deposit cd on (cd.numero_ = st.ORIGEN_) 
				    WHERE ST.CODART = :codArt AND (IIF(ST.CANTID_ > 0, 1, 2)) = " + nTipo.ToString()
                    + FuncionesComunes.NNString(FuncionesComunes.IIf(proveeNumint!=0, " AND t.proveen_ = " + proveeNumint.ToString(), ""))
                    + @" order by st.fecha_ desc, st.hora_ desc";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codArt);

                dtHis = Context.Query(sql);
            }
            catch (Exception)
            {
                
            }

            return dtHis;
        }
        /// <summary>
        /// The inner join to ARTICULOS leaves out applications whose code has no article row. On
        /// any error the method returns null.
        /// </summary>
        public DataTable ConsultarAplicacionesArticulo(string codArt)
        {
            try
            {
                string Sql = @" select C.codart,C.CODAPL, Trim(A.DESCRI_) AS DESAPL, C.CANTID_ AS CANTIDAD " +
                             @" from COMPOSICION_APLICACION_ART C INNER JOIN ARTICULOS A ON A.CODIGO_ = C.CODAPL " +
                             @" where C.CODART = :codArt " +
                             @" order by C.CODAPL ";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codArt);

                return Context.Query(Sql);
            }
            catch (Exception)
            {
                return null;
            }
        }
        /// <summary>
        /// Gets the SQL from the query builder and maps each row to AplicacionXArticulo through
        /// Dapper. Failures are rethrown with an "EN_" prefix on the message.
        /// </summary>
        public async Task<List<AplicacionXArticulo>> ConsultarAplicacionesArticuloAsync(string CodArt)
        {
            try
            {
                var query = Context.Queries.Familias.SConsultarAplicacionesArticulo(CodArt);
                var result = await Context.DB.connection.QueryAsync<Comunes.Models.Stock.AplicacionXArticulo>(query.Query);
                return result.ToList();
            }
            catch (Exception ex)
            {
                throw new Exception("EN_ConsultarAplicacionesArticulo - " + ex.Message);
            }
        }
        /// <summary>
        /// Keeps families with indfam = 1 whose Principal_ equals their own code and whose indfam_
        /// is 0. FAMARTI is left-joined on indfam, so its columns can be null. On error the method
        /// returns null.
        /// </summary>
        public DataTable ConsultarFamilias()
        {
            try
            {
                string Sql = " select Cast(FAM.codigo_ as bigint) as CODIGO,trim(FAM.descrip) as DESCRIPFAMILIA,FAM.indfam INDICEFAMILIA, FAM.margen_ as MARGEN,FAM.ALICUOTA_ as IVA,  FAM.IMPINT_ AS IMPINT, " +
                             " FAM.FINANC_ AS FINANC, FAMAR.tipo01 AS DESCONTAR, FAM.COTI01_ AS COTIZACION, FAMAR.natura_ as NATURALEZA, FAMAR.indica_ as INDICA, " +
                             " FAMAR.PEDIBL_ AS PEDIBL FROM familias as FAM left JOIN FAMARTI AS FAMAR ON (FAMAR.numero_ = FAM.indfam) " +
                             " WHERE FAM.indfam = 1 and FAM.Principal_ = FAM.Codigo_ and FAM.indfam_ = 0";

                Context.DB.ClearAllParameters();

                return Context.Query(Sql);
            }
            catch (Exception)
            {
                return null;
            }
        }
        /// <summary>
        /// Runs the family query built by Context.Queries.Familias and maps the rows to
        /// Tipo_Familia. Errors are rethrown with a prefixed message.
        /// </summary>
        public async Task<List<Tipo_Familia>> ConsultarTipoFamiliasAsync()
        {
            try
            {
                var query = Context.Queries.Familias.SConsultarFamilias();
                var result = await Context.DB.connection.QueryAsync<Comunes.Models.Stock.Tipo_Familia>(query.Query);
                return result.ToList();
            }
            catch (Exception ex)
            {
                throw new Exception("EN_ConsultarTipoFamilia - " + ex.Message);
            }
        }
        /// <summary>
        /// Returns the financ rows for an article and family type. Rows must have id equal to
        /// idlastha, Finhis_ later than now, and the listed indicator columns at zero.
        /// </summary>
        public DataTable ConsultarFamiliasXTipoXArticulo(string codArt, string tipoFamilia, string numcli="0", string depo="0")
        {
            try
            {
                // If TryParse fails, the out value is 0, so non-numeric depo or numcli text
                // becomes 0. The parsed numbers are then written into the SQL text.
                long.TryParse(depo, out long nDepo);
                long.TryParse(numcli, out long nCli);

                // COostoEco is called three times with the same depot, client and date range
                // (date'31.12.1899' to now). Only the last argument differs: 1 gives PREFIJADOS, 2
                // gives SupPag and 3 gives CostoEco. Each call keeps its first price.
                string Sql = @" select Min(f.NUMCLI_) As NUMCLIMIN,f.codart codArt,fami.codigo_ CodFamilia,Trim(fami.descrip) AS DesFamilia, f.calcul_ AS CALCCOSTO, f.PONDER_ as PORCENBCOSTO, f.STOCK_ AS STKCOMPROM, "+
                                @"START_ AS PERINFORM, PERPER_ AS PERNOINFORM , eada_ as PERADAU, PORAD_ AS PORADU, PORLC_ AS PORLEY, TRGUAR_ AS TASAGAR, DESGAR_ AS DESGAR, "+
                                @"(select first 1 precio from COostoEco(" + nDepo + ",0,date'31.12.1899',Date('now',1)," + nCli + ",1)) as PREFIJADOS, "+
                                @"(select first 1 precio from COostoEco(" + nDepo + ",0,date'31.12.1899',Date('now',1)," + nCli + ",2)) as SupPag,(cast(replace(replace((COEFDS*100) || '%','%',' %'),'-1','') as varchar(7)) || Trim(DESDS1)) AS DesCuotaS, "+
                                @"dspsno_ as SoloOferDes, pixdia_ as PreXDesIgual, MEJOFE_ as MejorOferta, numcli_ AS NUMINT, "+
                                @"(select first 1 precio from COostoEco(" + nDepo + ",0,date'31.12.1899',Date('now',1)," + nCli + ",3)) as CostoEco, " +
                                @"cast(replace(replace((TASATOT || '%'),' %',' '),'-1','') as varchar(10)) as ResultadoTotal,  " +
                                @"cast(replace(replace((TASATOT * -1 || '%'),' %',' '),'-1','') as varchar(10)) as ResultadoTotalInves ,repl_ AS POS_ALTERNATIVA " +
                                @"from financ f inner join familias as fami on (fami.codigo_ = f.codfam_) " +
                                @"where f.codart = :codArt and f.codfam_ = :tipoFam and f.id = f.idlastha and f.xdesde <= 1 and Finhis_ > 'now' and " +
                                @"f.PUNTOV_ = 0 and dstcno_ = 0 and f.xtono = 0 and f.proveen_ = 0 and punto_ = 0 and f.totfin_ = 0 order by f.punto_,f.punnin_ desc,f.punnin_,f.numcli_,TotFin_,FinHis_,Stock_,Numero_;";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codArt);
                Context.DB.AddParameter("tipoFam", tipoFamilia);

                return Context.Query(Sql);
            }
            catch (Exception eMess)
            {
                // Rethrows with the original exception attached as the inner exception.
                throw new Exception("Error al Retorna DataTable Especial : ", eMess);
            }
        }
        /// <summary>
        /// The builder returns both the SQL and a parameter dictionary, and Dapper binds the
        /// dictionary when mapping rows to FamiliaXTipoXArticulo.
        /// </summary>
        public async Task<List<FamiliaXTipoXArticulo>> ConsultarFamiliasXTipoXArticuloAsync(string codArt, string tipoFamilia, string numcli = "0", string depo = "0")
        {
            try
            {
                var query = Context.Queries.Familias.PConsultarFamiliasXTipoXArticulo(codArt,tipoFamilia, numcli, depo);
                var result = await Context.DB.connection.QueryAsync<Comunes.Models.Stock.FamiliaXTipoXArticulo>(query.Query, (Dictionary<string, object>)query.Parametros);
                return result.ToList();
            }
            catch (Exception ex)
            {
                throw new Exception("EN_ConsultarFamiliasXTipoXArticulo - " + ex.Message);
            }
        }

        /// <summary>
        /// Builds the rows for a family picker. A fixed "all families" row comes first, then indfam
        /// 1 families keyed by the first character of their code, then indfam 2 families keyed by
        /// spac(3). Because UNION removes duplicates, the constant first row appears once no matter
        /// how many rows RdbIndecx holds. ORDER BY 2 sorts by the Z column.
        /// </summary>
        public DataTable ConsultarFamiliasArticulosTienda()
        {
            try
            {
                string Sql = @"Select '0-TODAS LAS FAMILIAS' as CAMPOTABLADETALLE, '*' as Z,'' as CV1,'A' as COTIZAMONEDA From RdbIndecx
                            Union
                            Select CODIGO_||'-'||DESCRIP as CAMPOTABLADETALLE, left(CODIGO_,1) as Z,'' as CV1,'A' as COTIZAMONEDA From Familias Where indfam = 1 and INDICA_ = 1                            
                            Union
                            Select CODIGO_||'-'||DESCRIP as CAMPOTABLADETALLE, spac(3) as Z,'' as CV1,'A' as COTIZAMONEDA From Familias Where indfam = 2 and INDICA_ = 1 ORDER BY 2";

                Context.DB.ClearAllParameters();

                return Context.Query(Sql);
            }
            catch (Exception eMess)
            {
                throw new Exception("Error al Retorna DataTable Especial : " + eMess.Message);
            }
        }

        /// <summary>
        /// Lists the attributes for a rubro and product type, each with the article's own range and
        /// price from LISTAPRECART when a matching row exists. attCombName joins rubro, type, code
        /// and ATRIB6 with '*', so 3, 4, 10, 7 gives "3*4*10*7". With no matching row, ATRIB6 is
        /// null and the whole concatenation becomes null.
        /// </summary>
        public DataTable GetAllAtributosArticulo(string rubro, string tipoProducto, string codArt)
        {
            try
            {
                string Sql = @"SELECT (CAST (CAST (L.NUMRUB_ AS bigint) AS varchar(30))||'*'||CAST (CAST (L.NUMTIP_ AS bigint) AS varchar(30))||'*'||L.CODIGO_||'*'||CAST (A.ATRIB6 AS varchar(30))) AS attCombName"
                    + " ,CAST(L.CODIGO_ AS BIGINT) AS CODIGO,Trim(L.DESCRI_) As DESCRI,CAST (L.NUMRUB_ AS bigint) AS NUMRUB_,CAST (L.NUMTIP_ AS bigint) AS NUMTIP_,CAST(A.ATRIB6 AS BIGINT) AS ATRIB6,A.PVPOFERTA AS RANGODESDE,A.PVTACO_ AS RANGOHASTA , A.PRECIO_ AS PRECIO"
                    + " FROM CODIGOS_X_ATRIBUTOS AS L LEFT JOIN LISTAPRECART AS A ON ((L.CODIGO_ = A.SUPLEMENTO) AND (A.CODIGO_ = :codArt))"
                    + " WHERE L.NUMRUB_ = :Rub and L.NUMTIP_ = :Typ and L.SUPLEMENTO = 0" + " ORDER BY 3";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("Rub", rubro);
                Context.DB.AddParameter("Typ", tipoProducto);
                Context.DB.AddParameter("codArt", codArt);

                return Context.Query(Sql);
            }
            catch (Exception e)
            {
                throw new Exception("@GetAtributosArticuloRangoPrecio", e);
            }
        }

        /// <summary>
        /// Returns the same column set as GetAllAtributosArticulo, but with zeros instead of the
        /// article's values; attCombName ends in "*0", for example "3*4*10*0". Codes that appear in
        /// LISTAPRECART with CODINT_ = 0 and CODIGO_ equal to :SubRub are excluded.
        /// </summary>
        public DataTable ConsultarAtributosXRubYTipo(string rubro, string tipoProducto, string subrubro)
        {
            try
            {
                string Sql = @"SELECT (CAST (CAST (L.NUMRUB_ AS bigint) AS varchar(30))||'*'||CAST (CAST (L.NUMTIP_ AS bigint) AS varchar(30))||'*'||L.CODIGO_||'*'||CAST (CAST (0 AS bigint) AS varchar(30))) AS attCombName"
                    + " ,CAST(L.CODIGO_ AS BIGINT) AS CODIGO, Trim(L.DESCRI_) As DESCRI, CAST (L.NUMRUB_ AS bigint) AS NUMRUB_,CAST (L.NUMTIP_ AS bigint) AS NUMTIP_,"
                    + " 0 AS ATRIB6, 0 AS RANGODESDE, 0 AS RANGOHASTA , 0 AS PRECIO"
                    + " FROM CODIGOS_X_ATRIBUTOS AS L WHERE L.NUMRUB_ = :Rub and L.NUMTIP_ = :Typ "
                    + " AND (L.CODIGO_ NOT IN (SELECT CODIGO_ FROM LISTAPRECART WHERE CODINT_ = 0 AND CODIGO_ = :SubRub)) "
                    + " AND L.SUPLEMENTO = 0 ORDER BY 3";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("Rub", rubro);
                Context.DB.AddParameter("Typ", tipoProducto);
                Context.DB.AddParameter("SubRub", subrubro);

                return Context.Query(Sql);
            }
            catch (Exception e)
            {
                throw new Exception("Error al Retorna DataTable Especial : ", e);
            }
        }
        /// <summary>
        /// Filtering on A.CODINT_ in WHERE removes the rows where the left join found nothing. Only
        /// attributes that have a matching LISTAPRECART row for the article come back, ordered by
        /// attribute code.
        /// </summary>
        public DataTable ConsultarAtributosXArticulo(string codArt)
        {
            try
            {
                string Sql = @"SELECT (CAST (CAST (L.NUMRUB_ AS bigint) AS varchar(30))||'*'||CAST (CAST (L.NUMTIP_ AS bigint) AS varchar(30))||'*'||L.CODIGO_||'*'||CAST (A.ATRIB6 AS varchar(30))) AS attCombName"
                             + " ,CAST(L.CODIGO_ AS BIGINT) AS CODIGO,Trim(L.DESCRI_) As DESCRI,CAST (L.NUMRUB_ AS bigint) AS NUMRUB_,CAST (L.NUMTIP_ AS bigint) AS NUMTIP_,CAST(A.ATRIB6 AS BIGINT) AS ATRIB6,A.PVPOFERTA AS RANGODESDE,A.PVTACO_ AS RANGOHASTA , A.PRECIO_ AS PRECIO"
                             + " FROM CODIGOS_X_ATRIBUTOS AS L LEFT JOIN LISTAPRECART AS A ON ((L.CODIGO_ = A.SUPLEMENTO) AND (A.CODIGO_ = :codArt))"
                             + " WHERE A.CODINT_ = 0 and L.SUPLEMENTO = 0"
                             + " ORDER BY L.CODIGO_";

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codArt);

                return Context.Query(Sql);
            }
            catch (Exception e)
            {
                throw new Exception("Error al Retorna DataTable Especial : ", e);
            }
        }

        /// <summary>
        /// Loads one article for bulk invoicing. The description is trimmed, has '-' replaced with
        /// spaces and is cut to 60 characters. The inner joins drop the article if its INDEX6
        /// family or that family's Procart row is missing. SUBSUELO is joined on the article code
        /// alone, so each SUBSUELO row for the article yields one result row.
        /// </summary>
        public DataTable ConsultarArticuloFacMasiva(string CodArt)
        {
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", CodArt);
                string Sql = @"select AR.CODIGO_,left((replace(trim(AR.DESCRI_),'-',' ')),60) AS DESCRI_,AR.INDEX5,"
                    + @"AR.STOCK_, AR.INDICA_ AS TASAIVAART,P.DESCRI_ AS SECCION, FA.TOLEA_, "
                    + @"SU.PREOBS_ AS PRECIO, AR.PEDIBL_, AR.PROTEC_,AR.INDEX6 "
                    + @"from ARTICULOS AR Inner join FAMILIAS AS FA ON (AR.INDEX6 = FA.CODIGO_) Inner JOIN Procart AS P ON (P.NUMERO_ = FA.PROCAR_) "
                    + @"left JOIN SUBSUELO AS SU ON (su.CODART_ = :codArt) Where AR.codigo_ = :codArt;";

                return Context.Query(Sql);
            }
            catch (Exception)
            {
                // Rethrows with a fixed message only; the original error is not attached.
                throw new Exception("@ConsultarArticulosFacturacionMasiva");
            }
        }

        /// <summary>
        /// Returns the offers for the article whose Fechala_ is on or after Fecha. Rows that differ
        /// only in Hasta_ are grouped into one, with the earliest Hasta_ as HASTAMENOR.
        /// </summary>
        public DataTable ConsultarOferta(string CodArt, DateTime Fecha = new DateTime())
        {
            DataTable dtOfer = new DataTable();
            try
            {
                // new DateTime() is the default parameter value, so a call without a date uses the
                // current local time.
                if (Fecha.Equals(new DateTime()))
                    Fecha = DateTime.Now;

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", CodArt);
                Context.DB.AddParameter("Fecha", Fecha);

                string Sql = @"SELECT COALESCE(o.Codart_,0) as Codart_,COALESCE(o.Prend_,'') as PreND_,Fechala_,Tasapv_,CostoX_ as SCV,Disponi_,Maxpres_,"
                    + @"Premin_ as Premim_,o.Numero_, compot_,EnvioC_,EnvioS_,Nropag_,visual_,permis_,jor_id_,Porcen_,prelis_,transc_,Combo_,Ocuota_,o.CTIPO_,IDCUPON,MIN(Hasta_) AS HASTAMENOR "
                    + @"FROM Ofertas o WHERE (Codart_ = :codArt) AND (Fechala_ >= :Fecha) GROUP BY 1,2,3,4,5,6,7,8,9,10,11,12,13,14,15,16,17,18,19,20,21,22,23,IDCUPON ORDER BY Nropag_,Permis_,Code_ Desc";

                dtOfer = Context.Query(Sql);
            }
            catch (Exception eMess)
            {
                throw new Exception("@ConsultarOferta", eMess);
            }

            return dtOfer;
        }
        /// <summary>
        /// Returns a discount percentage from one of two sources. With an article code and no
        /// negotiation number, it reads LISTAPRECIOSDTO for that list. With a non-zero Negoci, it
        /// reads NEGOCIACIONESDTO, and the article code is ignored. If neither applies, sql stays
        /// an empty string and is still passed to GetDecimal.
        /// </summary>
        public decimal ConsultarBonificacion(string CodArt = "", int NumLis = 0, int Negoci = 0)
        {
            string sql = "";
            decimal dto = 0M;
            try
            {
                Context.DB.ClearAllParameters();

                if (!string.IsNullOrEmpty(CodArt) && Negoci==0)
                {
                    Context.DB.AddParameter("codArt", CodArt);
                    Context.DB.AddParameter("NumLis", NumLis);

                    sql = @"SELECT skip FIRST 1 PORCEN_ from LISTAPRECIOSDTO where CODART_ = :codArt AND NUMLIS_ = :NumLis and indexreg = 7 and numcli_ = 0 and grupo_ = 0";
                }
                else if (Negoci != 0)
                {                    
                    Context.DB.AddParameter("Negoci", Negoci);

                    sql = @"SELECT skip FIRST 1 COALESCE(PORCEN_,0) from NEGOCIACIONESDTO where NUMERO_ = :Negoci AND PROGRE_ = 1 and indexreg = 7 ORDER BY NUMERO_";
                }

                dto = Context.DB.GetDecimal(sql);
            }
            catch (Exception)
            {
                throw new Exception("BEST_ConsultarBonificacion");
            }

            return dto;
        }
        /// <summary>
        /// Gives stock per warehouse from TMPSTOCK rows marked 'FISICO'. Each movement counts
        /// +TIPOMOV_ times quantity when tipo_ is 'I' and the negative otherwise. For example, an
        /// 'I' row with TIPOMOV_ 1 and quantity 5 plus a non-'I' row with TIPOMOV_ 1 and quantity 2
        /// gives 3. A second UNION part adds active warehouses with a quantity of 0.
        /// </summary>
        public DataTable ConsultarStockPorDeposito(string codart)
        {
            try
            {
                string Sql = @"select STO.DEPOSITO as numero_,factores.descrip as DESCRIP,sum((iif(trim(tipo_)='I',TIPOMOV_,TIPOMOV_* -1)*cantidad_)) as CANTID_
                                 from TMPSTOCK STO inner join factores on (factores.codigo_ = STO.DEPOSITO) where STO.Agrupado = 'FISICO'";

                if (!string.IsNullOrEmpty(codart))
                {
                    Sql += @" and Trim(STO.codigo) = :codArt";
                }
                else
                {
                    // With no article code, "1 = 0" empties the summed part, so the result is
                    // every active warehouse with a quantity of 0.
                    Sql += " and 1 = 0";
                }
                Sql += @" group by factores.descrip,STO.DEPOSITO
                                UNION
                                select factores.numero_,factores.DESCRIP,0 AS CANTID_  
                                 from factores Left join TMPSTOCK STO on (TRIM(STO.deposito) = factores.numero_";

                if (!string.IsNullOrEmpty(codart))
                {
                    Sql += @" and Trim(STO.codigo) = :codArt)";
                }
                else
                {
                    Sql += ")";
                }
                Sql += @" where factores.indica_=1 and factores.TIPTAB='A' AND factores.numero_ <> 0
                                GROUP BY 1,2,3";

                if (!string.IsNullOrEmpty(codart))
                {
                    // HAVING ... is null keeps only the warehouses where the article has no
                    // movements. They are added with 0 beside the warehouses that have a real sum,
                    // so a warehouse does not appear once with its sum and again with 0.
                    Sql += @" HAVING SUM((iif(trim(tipo_)='I',TIPOMOV_,TIPOMOV_* -1)*Cantidad_)) is null
                                ORDER BY 2";
                }
                else
                {
                    Sql += " ORDER BY 2";
                }

                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codart);

                return Context.Query(Sql);
            }
            catch (Exception)
            {
                return null;
            }
        }
        /// <summary>
        /// Sums signed movements from StockFisico up to the date. The "(:x = 0 OR ...)" pattern
        /// means a pos or deposi of 0 turns that filter off. With no date given, the server's date
        /// from Context.FechaServer is used. Parameters are added through Context without clearing
        /// first.
        /// </summary>
        public decimal ConsultarStockFisico(string codart, int deposi = 0, System.DateTime fecha = default(DateTime), int pos = 0)
        {
            if (fecha == default(DateTime)) fecha = Context.FechaServer();

            string consulta =   " SELECT SUM(IIF(TRIM(TIPO_) = 'I', 1, -1) * TIPOMOV_ * CANTIDAD_) FROM StockFisico " +
                                " WHERE CODIGO_ = :codart AND (:pos = 0 OR POSINT_ = :pos)" +
                                " AND FECHA_ <= :fecha AND (:deposi = 0 OR DEPOSITO_ = :deposi)";


            Context.AddParameter("codart", codart);
            Context.AddParameter("deposi", deposi);
            Context.AddParameter("fecha", fecha);
            Context.AddParameter("pos", pos);

            return Context.GetDecimal(consulta);
        }
        /// <summary>
        /// Works the same way as ConsultarStockFisico, but over StockDisponible and with no
        /// position filter.
        /// </summary>
        public decimal ConsultarStockDisponible(string codart, int deposi = 0, System.DateTime fecha = default(DateTime))
        {
            if (fecha == default(DateTime)) fecha = Context.FechaServer();

            string consulta = "";
            
            consulta = @" SELECT SUM(IIF(TRIM(TIPO_) = 'I', 1, -1) * TIPOMOV_ * CANTIDAD_) FROM StockDisponible
                                    WHERE CODIGO_ = :codart
                                    AND FECHA_ <= :fecha
                                    AND (:deposi = 0 OR DEPOSITO_ = :deposi)";

            Context.AddParameter("codart", codart);
            Context.AddParameter("deposi", deposi);
            Context.AddParameter("fecha", fecha);

            return Context.GetDecimal(consulta);           
        }
        /// <summary>
        /// Returns every row of depositos, left-joined with the article's stock. cantidadfisica is
        /// text in both branches: '0' when there is no stock row, otherwise the amount as a string
        /// with two decimals.
        /// </summary>
        public DataTable ConsultarStockArticulo(string codart)
        {
            string sql = @" SELECT depositos.numero_, depositos.descrip, iif(s.cantidadfisica is null, '0', STRING(CAST(s.cantidadfisica as decimal(18,2)))) as cantidadfisica
                            FROM depositos
                                left join stock s on (depositos.numero_ = s.deposito_ and codart_ = :codArt)";

            DataTable dtDepo = null;
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codart);

                dtDepo = Context.Query(sql);
            }
            catch (Exception eMess)
            {
                throw new Exception("ConsultarStockArticulo - Error al Retorna DataTable Depositos : ", eMess);
            }
            return dtDepo;
        }
        /// <summary>
        /// Dapper maps each row by position into (POSINT_, net quantity), where 'I' rows are
        /// positive and all others negative. The open command's transaction is passed, so the read
        /// sees uncommitted changes made in that transaction. The list is ordered by quantity,
        /// largest first.
        /// </summary>
        public List<(int number,decimal amount)> ConsultarStockArticuloPosiciones(string codart, int deposi = 0)
        {
            string sql = "SELECT POSINT_,SUM(IIF(TIPO_ = 'I',CANTIDAD_,CANTIDAD_ * -1)) CANTIDAD_ FROM StockFisico " +
                         "WHERE CODIGO_ = :codart and DEPOSITO_ = :deposi " +
                         "GROUP BY 1 " +
                         "ORDER BY 2 DESC ";
 
            return Dapper.SqlMapper.Query<(int, decimal)>(Context.DB.connection, sql, new { codart = codart, deposi = deposi }, Context.DB.command.Transaction, true, null, null).ToList();
        }
        /// <summary>
        /// Returns the first position whose stock covers the order. Because the list is already
        /// sorted by descending quantity, that is the largest position. For example, with (3,10)
        /// and (5,4), an order of 6 returns (3,10). An order of 12 matches none and falls back to
        /// the largest, also (3,10). An empty list returns (0,0).
        /// </summary>
        public (int,decimal) PosicionAlternativaConStock(string codart,int deposi,decimal pedido)
        {
            var ls = ConsultarStockArticuloPosiciones(codart,deposi);
            if (ls != null && ls.Count>0)
            {
                foreach (var item in ls)
                {
                    if(item.Item2>=pedido)
                        return (item);
                }
                return (ls.OrderByDescending(t=>t.Item2).FirstOrDefault());
            }
            return (0,0M);
        }
        /// <summary>
        /// Computes net physical stock ('I' rows minus all others) for the article. A deposi of 0
        /// means all warehouses. A non-zero ExceptoYo leaves out the row with that ID, for example
        /// to measure stock without the movement currently being edited.
        /// </summary>
        public decimal ObtenerStockFisico(string codart, int deposi = 0, int ExceptoYo = 0)
        {
            string sql = "SELECT SUM(IIF(TIPO_ = 'I', CANTIDAD_, CANTIDAD_ * -1)) as Fisico FROM StockFisico WHERE CODIGO_ = :codArt";

            decimal saldo;
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codart);

                if (deposi != 0)
                {
                    sql = sql + " AND DEPOSITO_ = :deposi";
                    Context.DB.AddParameter("deposi", deposi);
                }

                if (ExceptoYo != 0)
                {
                    sql = sql + " AND ID != :ExceptoYo";
                    Context.DB.AddParameter("ExceptoYo", ExceptoYo);
                }

                saldo = Context.DB.GetDecimal(sql);
            }
            catch (Exception eMess)
            {
                throw new Exception("Error en Stock Físico : ", eMess);
            }

            return saldo;
        }
        /// <summary>
        /// An id of 0 returns false without running a query. Otherwise the method counts the
        /// matching rows in MOVDETA (when PorDetalle is true) or TRANSAC with the fixed CONINC,
        /// INDEXREG and COSAC_ values, and returns true when at least one exists.
        /// </summary>
        public bool ComprometeStkNoCon(int id, bool PorDetalle = false)
        {
            if (id == 0) return false;
            else
            {
                string sql;
                if (PorDetalle)
                    sql = "SELECT COUNT(*) FROM MOVDETA WHERE ID = :ID AND CONINC = 4 AND INDEXREG = 21 AND COSAC_ = 0";
                else
                    sql = "SELECT COUNT(*) FROM TRANSAC WHERE ID = :ID AND CONINC = 4 AND INDEXREG = 21 AND COSAC_ = 0";

                Context.DB.AddParameter("ID", id);
                return (Context.DB.GetNumber(sql) > 0);
            }
        }
        /// <summary>
        /// ConsultarStockComprometido writes its result into saldo by reference. saldo starts at 0,
        /// so 0 is returned if that call leaves it unchanged.
        /// </summary>
        public decimal ObtenerStockComprometido(string codart, int deposi = 0, int ExceptoYo = 0)
        {
            decimal saldo = 0;

            if (deposi != 0)
            {
                ConsultarStockComprometido(codart, ref saldo, false, deposi, ExceptoYo, true);
            }
            else
            {
                ConsultarStockComprometido(codart, ref saldo, false, 0, ExceptoYo, true);
            }

            return saldo;
        }
        /// <summary>
        /// Returns the net quantity ('I' rows positive, all others negative) for the StockFisico
        /// rows with the given ID.
        /// </summary>
        public decimal ObtenerStockFisicoPorSerial(int nroser)
        {
            decimal cantidad;
            try
            {
                string sqlwhere = @" select SUM(IIF(TIPO_ = 'I',CANTIDAD_,CANTIDAD_ * -1)) as Saldo FROM StockFisico WHERE ID = :ID";

                Context.AddParameter("ID", nroser);
                cantidad = Context.DB.GetDecimal(sqlwhere);
            }
            catch (Exception eMess)
            {
                throw new Exception("@ObtenerStockFisicoPorSerial", eMess);
            }

            return cantidad;
        }
        /// <summary>
        /// Looks up the first price stored in ARTICULOS_X_PROVEEDOR for the current article
        /// (Articles.CODIGO_) and the given supplier.
        /// </summary>
        public decimal GetPrecioProveedor(int prov)
        {
            Context.DB.AddParameter("ID", Articles.CODIGO_);
            Context.DB.AddParameter("PRVNUM_", prov);

            return Context.DB.GetDecimal(@"SELECT skip FIRST 1 PR.precio_ FROM ARTICULOS_X_PROVEEDOR PR WHERE PR.CODART_ = :ID and PR.PRVNUM_ = :PRVNUM_");
        }
        /// <summary>
        /// Returns the stored discount text (DTOS_) for the current article and supplier, the
        /// string counterpart of GetPrecioProveedor.
        /// </summary>
        public string GetDtoProveedor(int prov)
        {
            Context.DB.AddParameter("ID", Articles.CODIGO_);
            Context.DB.AddParameter("PRVNUM_", prov);

            return Context.DB.GetString(@"SELECT skip FIRST 1 PR.DTOS_ FROM ARTICULOS_X_PROVEEDOR PR WHERE PR.CODART_ = :ID and PR.PRVNUM_ = :PRVNUM_");
        }
        /// <summary>
        /// First ensures that process 1 exists, creating it as "COMPRA" when Validar fails. It then
        /// inserts or updates the ARTICULOS_X_PROVEEDOR row for the current article, process 1 and
        /// the supplier, setting the same price and discount in both branches.
        /// </summary>
        public void ActualizaPrecioProveedor(int prov,decimal precio,string dto)
        {            
            PROCESOS_ART pa = new PROCESOS_ART(Context) {NUMERO_=1};
            string sError = "";
            if (!pa.Validar())
            {
                pa.NOMBRE_ = "COMPRA";
                pa.Agregar(false, ref sError);
            }
            ARTICULOS_X_PROVEEDOR ap = new ARTICULOS_X_PROVEEDOR(Context) { ARTICU_ = Articles.CODIGO_ ,PROCES_ = 1,PROVEE_=prov};

            if (!ap.Validar())
            {
                ap.STRDES_ = dto;
                ap.PRECIO_ = precio;
                ap.Agregar(false, ref sError);
            }
            else
            {
                ap.STRDES_ = dto;
                ap.PRECIO_ = precio;
                ap.Modificar("", ref sError);
            }
        }
        /// <summary>
        /// Joins the trimmed CODFINAL and Code_ of the matching STOCKINGRESOS row with '/', so
        /// "ABC" and 15 give "ABC/15".
        /// </summary>
        public string GetCodigoRemitoCarnico(string cod)
        {
            string sql = @"Select Trim(CODFINAL) ||'/'||Code_ FROM STOCKINGRESOS Where MOVIMIENTO=:ID";
            Context.DB.AddParameter("ID", cod);

            return Context.DB.GetString(sql);
        }
        /// <summary>
        /// Runs the same input query as ConsultarComposicion, fixed to price list 0 and with no
        /// extra filter. Errors are rethrown with the article code in the message.
        /// </summary>
        public DataTable ConsultarInsumos(string codart)
        {
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codArt", codart);
                Context.DB.AddParameter("LisPre", 0);

                string Consulta = @"SELECT C.CODART,C.CODINS,Trim(A.DESCRI_) AS DESINS,C.CANTID_ as Cantidad,A.PESO_,(select precio from GetPrecioLA(C.CODINS,:LisPre) LIMIT 1) as PrecioINS,(C.CANTID_ * (select precio from GetPrecioLA(C.CODINS,:LisPre) LIMIT 1)) as PrecioTotal, (select LIMIT 1 Cast(FA.PRECIO_ + (FA.PRECIO_ * FO.ALICUOTA_/100) AS NUMERIC(18,2)) from ARTICULOS AA INNER JOIN FAMILIAS AS FO ON (FO.CODIGO_ = atrib7) INNER JOIN FACTORES FA ON (FA.CODIGO_ = FO.INDICA_) WHERE AA.CODIGO_ = C.CODINS) AS COSTOFINALINSUMO"
                                    + @" FROM COMPOSICION_ART AS C LEFT JOIN ARTICULOS AS A ON (A.CODIGO_ = C.CODINS)"
                                    + @" WHERE C.CODART = :codArt"
                                    + @" ORDER BY C.CODINS";

                return Context.Query(Consulta);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al Obtener Insumos de: " + codart + " - E: " + ex.Message);
            }
        }
        /// <summary>
        /// Replaces the article's whole input list inside one transaction. Rows are read from dtIns
        /// through the columns CODINS, NUMPRO_, CANTIDAD_ and DESINS. The method returns "OK" on
        /// success or the error message after a rollback.
        /// </summary>
        public string GrabarInsumos(DataTable dtIns, string codart)
        {
            string sError = "";

            try
            {
                Context.DB.InicioTransaccion();

                // Borrar todos los insumos del articulo
                Context.DB.AddParameter("codart", codart);
                // Deleting first means the inserts rebuild the list from nothing. An empty dtIns
                // therefore leaves the article with no inputs once the transaction commits.
                Context.DB.Execute(@"DELETE FROM COMPOSICION_ART WHERE CODART = :CODART");

                foreach (DataRow dr in dtIns.Rows)
                {
                    COMPOSICION_ART ins = new COMPOSICION_ART(Context) { CODART_ = codart, CODINS_ = FuncionesComunes.NNString(dr["CODINS"]), NUMPRO_ = FuncionesComunes.NNInt16(dr["NUMPRO_"]), CANTID_ = FuncionesComunes.NNDecimal(dr["CANTIDAD_"]) };

                    // A failed insert throws, and the catch then rolls back the delete as well, so
                    // the previous composition stays intact.
                    if (!ins.Agregar(false, ref sError))
                    {
                        throw new Exception("Error al Grabar Insumo: " + FuncionesComunes.NNString(dr["DESINS"]) + " - E: " + sError);
                    }
                }

                Context.DB.FinTransaccion();

                return "OK";
            }
            catch (Exception ex)
            {
                Context.DB.RollbackTransaccion();

                return ex.Message;
            }           
        }
    }
}
