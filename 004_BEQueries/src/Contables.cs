/*
 * Builds, but does not run, the SQL for CAEA periods and the vouchers informed under each, using
 * SqlKata. Each public method builds a Query and passes it through FiltroPeriodo for the optional
 * filters. Resultado then pages the query and compiles it with the engine's Compiler. The caller
 * gets the SQL text and its named bindings in an SQLResult. The filter dictionary may be null,
 * which returns every row.
 */
using System;
using System.Collections.Generic;
using Comunes;
using SqlKata;
using SqlKata.Compilers;

namespace BE_Queries
{
    /// <summary>
    /// Accounting vouchers: the CAEA periods and the vouchers informed under each.
    /// </summary>
    public class Contables
    {
        /// <summary>
        /// Sets the SQL dialect of every query this instance compiles; it is readonly, so it stays
        /// fixed after construction.
        /// </summary>
        private readonly Compiler DBCompiler;

        /// <summary>
        /// There is no null check, so a null compiler fails with a NullReferenceException on the
        /// first Compile.
        /// </summary>
        public Contables(Compiler dbtipo)
        {
            DBCompiler = dbtipo;
        }

        /// <summary>
        /// Page 0 means no paging. Otherwise SqlKata's ForPage takes nRegistros rows after skipping
        /// (nroPagina-1)*nRegistros, so page 3 of 100 skips 200 rows.
        /// </summary>
        private SQLResult Resultado(Query q, int nroPagina, int nRegistros)
        {
            if (nroPagina != 0) q.ForPage(nroPagina, nRegistros);
            // Paging must be applied before this call, or the limit would not reach the SQL.
            // NamedBindings maps each placeholder in r.Sql to its value.
            SqlResult r = DBCompiler.Compile(q);
            return new SQLResult { Query = r.Sql, Parametros = r.NamedBindings };
        }

        /// <summary>
        /// The alias picks whose PERIODO_ and ORDEN_ are filtered. The CAEA filter always uses CA,
        /// so every caller's query must contain CA. Both callers do, as the main table or a join.
        /// </summary>
        private static void FiltroPeriodo(Query q, Dictionary<string, object> filtros, string alias)
        {
            // A null dictionary adds no condition; the keys that are present are combined with
            // AND.
            if (filtros == null) return;
            if (filtros.ContainsKey("PERIODO")) q.Where(alias + ".PERIODO_", FuncionesComunes.NNInt32(filtros["PERIODO"]));
            if (filtros.ContainsKey("ORDEN")) q.Where(alias + ".ORDEN_", FuncionesComunes.NNInt16(filtros["ORDEN"]));
            if (filtros.ContainsKey("CAEA")) q.Where("CA.CAEA_", FuncionesComunes.NNString(filtros["CAEA"]));
        }

        /// <summary>Each CAEA with how many of its vouchers are pending and how many were informed.</summary>
        public SQLResult QObtenerCAEAs(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
        {
            // pendientes counts links whose ESTADO_ is null or 0, and informados counts links
            // whose ESTADO_ is exactly 1. For states null, 0, 1 and 2 that gives 2 and 1; the 2 is
            // counted in neither.
            Query q = new Query("CAEA as CA")
                .SelectRaw("CA.PERIODO_ AS periodo, CA.ORDEN_ AS orden, CA.CAEA_ AS caea, CA.FECDESDE_ AS fecdesde, CA.FECHASTA_ AS fechasta, CA.FECTOPE_ AS fectope, CA.FECPROCESO_ AS fecproceso")
                .SelectRaw("(SELECT COUNT(*) FROM CAEA_X_MOVCONTABLES X WHERE X.PERIODO_ = CA.PERIODO_ AND X.ORDEN_ = CA.ORDEN_ AND COALESCE(X.ESTADO_, 0) = 0) AS pendientes")
                .SelectRaw("(SELECT COUNT(*) FROM CAEA_X_MOVCONTABLES X WHERE X.PERIODO_ = CA.PERIODO_ AND X.ORDEN_ = CA.ORDEN_ AND X.ESTADO_ = 1) AS informados")
                .SelectRaw("CA.OBSERVA_ AS observa, CA.SINMOV_ AS SinMov")
                .OrderByDesc("CA.PERIODO_", "CA.ORDEN_");
            FiltroPeriodo(q, filtros, "CA");
            return Resultado(q, nroPagina, nRegistros);
        }

        /// <summary>The vouchers under a CAEA with their date, holder, total and state.</summary>
        public SQLResult QObtenerComprobantesConCAEA(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
        {
            // The inner joins drop links with no CAEA or MOVCONTABLES row. The left join keeps
            // vouchers with no COMPROBANTES row, whose tipcom is then null. ptovta casts the first
            // four characters of NROCOM_, so '0005' gives 5, and a non-numeric prefix makes the
            // cast fail on the database.
            Query q = new Query("CAEA_X_MOVCONTABLES as X")
                .Join("CAEA as CA", j => j.On("CA.PERIODO_", "X.PERIODO_").On("CA.ORDEN_", "X.ORDEN_"))
                .Join("MOVCONTABLES as M", "M.ASIENT_", "X.ASIENT_")
                .LeftJoin("COMPROBANTES as C", "C.CODIGO_", "M.COMPRO_")
                .SelectRaw("X.PERIODO_ AS periodo, X.ORDEN_ AS orden, CA.CAEA_ AS caea, X.ASIENT_ AS asient, M.COMPRO_ AS compro, M.NROCOM_ AS nrocom, M.FECHA_ AS fecha")
                .SelectRaw("M.TITULA_ AS titula, M.TOTAL_ AS total, X.OBSERV_ AS observ, CAST(X.ESTADO_ AS VARCHAR(10)) AS estado, C.TIPO_ AS tipcom")
                .SelectRaw("CAST(SUBSTRING(M.NROCOM_ FROM 1 FOR 4) AS SMALLINT) AS ptovta")
                .OrderBy("X.ASIENT_");
            // Filters the link rows (X) by period and order; the CAEA filter still reaches CA
            // through the join.
            FiltroPeriodo(q, filtros, "X");
            return Resultado(q, nroPagina, nRegistros);
        }
    }
}
