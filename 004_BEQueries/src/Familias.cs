/*
 * Builds, but does not run, the SQL for the articles applied to an article, the main families, and
 * the financing of an article in a family. The first two use SqlKata and are compiled by the
 * engine's Compiler through Resultado. PConsultarFamiliasXTipoXArticulo writes its SQL by hand
 * with its own @ parameters, so that text keeps one fixed dialect whatever the Compiler. Each
 * method returns an SQLResult for the caller to execute.
 */
using System;
using System.Collections.Generic;
using Comunes;
using SqlKata;
using SqlKata.Compilers;

namespace BE_Queries
{
    /// <summary>
    /// Families and applications of articles (the async twins of BEStock's DataTable queries).
    /// </summary>
    public class Familias
    {
        /// <summary>
        /// Used only by the SqlKata builders; the hand-written financing query never passes through
        /// it.
        /// </summary>
        private readonly Compiler DBCompiler;

        public Familias(Compiler dbtipo)
        {
            DBCompiler = dbtipo;
        }

        /// <summary>
        /// Unlike Contables, there is no paging here, so every matching row is returned.
        /// </summary>
        private SQLResult Resultado(Query q)
        {
            SqlResult r = DBCompiler.Compile(q);
            return new SQLResult { Query = r.Sql, Parametros = r.NamedBindings };
        }

        /// <summary>The articles applied to one article, with their description and quantity.</summary>
        public SQLResult SConsultarAplicacionesArticulo(string codArt)
        {
            // The inner join leaves out applications whose CODAPL has no ARTICULOS row. The codArt
            // value is bound as a parameter, not written into the SQL.
            Query q = new Query("COMPOSICION_APLICACION_ART as C")
                .Join("ARTICULOS as A", "A.CODIGO_", "C.CODAPL")
                .Select("C.CODART", "C.CODAPL")
                .SelectRaw("TRIM(A.DESCRI_) AS DESAPL")
                .SelectRaw("C.CANTID_ AS CANTIDAD")
                .Where("C.CODART", codArt)
                .OrderBy("C.CODAPL");
            return Resultado(q);
        }

        /// <summary>The main families (index 1) with their article data.</summary>
        public SQLResult SConsultarFamilias()
        {
            // Keeps families with INDFAM = 1, INDFAM_ = 0 (a separate column) and PRINCIPAL_ equal
            // to their own CODIGO_, all combined with AND. The left join keeps families without a
            // FAMARTI row, whose article columns are then null.
            Query q = new Query("FAMILIAS as FAM")
                .LeftJoin("FAMARTI as FAMAR", "FAMAR.NUMERO_", "FAM.INDFAM")
                .SelectRaw("CAST(FAM.CODIGO_ AS BIGINT) AS CODIGO, TRIM(FAM.DESCRIP) AS DESCRIPFAMILIA, FAM.INDFAM AS INDICEFAMILIA, FAM.MARGEN_ AS MARGEN, FAM.ALICUOTA_ AS IVA, FAM.IMPINT_ AS IMPINT")
                .SelectRaw("FAM.FINANC_ AS FINANC, FAMAR.TIPO01 AS DESCONTAR, FAM.COTI01_ AS COTIZACION, FAMAR.NATURA_ AS NATURALEZA, FAMAR.INDICA_ AS INDICA, FAMAR.PEDIBL_ AS PEDIBL")
                .Where("FAM.INDFAM", 1)
                .WhereColumns("FAM.PRINCIPAL_", "=", "FAM.CODIGO_")
                .Where("FAM.INDFAM_", 0);
            return Resultado(q);
        }

        /// <summary>The financing of an article in a family, as BEStock.ConsultarFamiliasXTipoXArticulo reads it.</summary>
        public SQLResult PConsultarFamiliasXTipoXArticulo(string codArt, string tipoFamilia, string numcli = "0", string depo = "0")
        {
            // A failed TryParse leaves 0, so a null or non-numeric depo or numcli such as "abc"
            // becomes 0, the same as the default "0".
            long nDepo, nCli;
            long.TryParse(depo, out nDepo);
            long.TryParse(numcli, out nCli);
            // string.Format replaces {0} with 1, 2 or 3, giving three subselects that differ only
            // in their last argument. All three share the @DEPO and @CLI bindings.
            string costo = "(select first 1 precio from COostoEco(@DEPO,0,date'31.12.1899',Date('now',1),@CLI,{0}))";
            // The pieces are concatenated, so the spaces at their ends keep the keywords apart.
            // Only the constant integers 1 to 3 are formatted into the text; every caller value
            // goes through the four @ parameters.
            string sql = " select Min(f.NUMCLI_) As NUMCLIMIN,f.codart codArt,fami.codigo_ CodFamilia,Trim(fami.descrip) AS DesFamilia, f.calcul_ AS CALCCOSTO, f.PONDER_ as PORCENBCOSTO, f.STOCK_ AS STKCOMPROM, " +
                "START_ AS PERINFORM, PERPER_ AS PERNOINFORM , eada_ as PERADAU, PORAD_ AS PORADU, PORLC_ AS PORLEY, TRGUAR_ AS TASAGAR, DESGAR_ AS DESGAR, " +
                string.Format(costo, 1) + " as PREFIJADOS, " + string.Format(costo, 2) + " as SupPag,(cast(replace(replace((COEFDS*100) || '%','%',' %'),'-1','') as varchar(7)) || Trim(DESDS1)) AS DesCuotaS, " +
                "dspsno_ as SoloOferDes, pixdia_ as PreXDesIgual, MEJOFE_ as MejorOferta, numcli_ AS NUMINT, " + string.Format(costo, 3) + " as CostoEco, " +
                "cast(replace(replace((TASATOT || '%'),' %',' '),'-1','') as varchar(10)) as ResultadoTotal,  " +
                "cast(replace(replace((TASATOT * -1 || '%'),' %',' '),'-1','') as varchar(10)) as ResultadoTotalInves ,repl_ AS POS_ALTERNATIVA " +
                "from financ f inner join familias as fami on (fami.codigo_ = f.codfam_) " +
                "where f.codart = @CODART and f.codfam_ = @TIPOFAM and f.id = f.idlastha and f.xdesde <= 1 and Finhis_ > 'now' and " +
                "f.PUNTOV_ = 0 and dstcno_ = 0 and f.xtono = 0 and f.proveen_ = 0 and punto_ = 0 and f.totfin_ = 0 order by f.punto_,f.punnin_ desc,f.punnin_,f.numcli_,TotFin_,FinHis_,Stock_,Numero_";
            // The keys carry the @ exactly as the SQL text writes them. tipoFamilia is bound as a
            // string, while depo and numcli are bound as the parsed long values.
            return new SQLResult
            {
                Query = sql,
                Parametros = new Dictionary<string, object> { { "@CODART", codArt }, { "@TIPOFAM", tipoFamilia }, { "@DEPO", nDepo }, { "@CLI", nCli } }
            };
        }
    }
}
