using System;
using System.Collections.Generic;
using Comunes;
using SqlKata;
using SqlKata.Compilers;

namespace BE_Queries
{
    /// <summary>
    /// Non-accounting vouchers (orders, delivery notes) as the web programs list them.
    /// </summary>
    public class NoContables
    {
        private readonly Compiler DBCompiler;

        public NoContables(Compiler dbtipo)
        {
            DBCompiler = dbtipo;
        }

        /// <summary>
        /// A customer filter may be its number or the account itself (its NUMINT_).
        /// </summary>
        private static int NumeroDeCuenta(object v)
        {
            var p = v?.GetType().GetProperty("NUMINT_");
            return FuncionesComunes.NNInt32(p != null ? p.GetValue(v) : v);
        }

        /// <summary>
        /// The orders with their customer, warehouse and voucher kind. Filters: CLIENTE, COMPRO,
        /// ESTADO, DESDE and HASTA (dates); page 0 returns every row.
        /// </summary>
        public SQLResult QObtenerPedidosWeb(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
        {
            Query q = new Query("MOVNOCONTABLES as M")
                .LeftJoin("CUENTAS as C", "C.NUMINT_", "M.CTACTE_")
                .LeftJoin("DEPOSITOS as D", "D.NUMERO_", "M.DEPOSI_")
                .LeftJoin("COMPROBANTES as CO", "CO.CODIGO_", "M.COMPRO_")
                .SelectRaw("M.FECVEN_ AS FecVen, M.FECHA_ AS Fecha, M.COMPRO_ AS Compro, M.NROCOM_ AS NroCom, C.NOMBRE_ AS Nombre, CO.CONTRA_ AS Contra")
                .SelectRaw("CAST(M.ESTADO_ AS VARCHAR(10)) AS NomEst, CO.SIGNO_ AS Signo, D.NOMBRE_ AS NomDep, M.TOTAL_ AS Monto, M.TOTAL_ AS Saldo")
                .SelectRaw("M.OBSERV_ AS Observ, CAST(M.NUMINT_ AS VARCHAR(12)) AS Asient")
                .OrderByDesc("M.FECHA_", "M.NUMINT_");
            if (filtros != null)
            {
                if (filtros.ContainsKey("CLIENTE")) q.Where("M.CTACTE_", NumeroDeCuenta(filtros["CLIENTE"]));
                if (filtros.ContainsKey("COMPRO")) q.Where("M.COMPRO_", FuncionesComunes.NNString(filtros["COMPRO"]));
                if (filtros.ContainsKey("ESTADO")) q.Where("M.ESTADO_", FuncionesComunes.NNInt16(filtros["ESTADO"]));
                if (filtros.ContainsKey("DESDE")) q.Where("M.FECHA_", ">=", FuncionesComunes.NNDateTime(filtros["DESDE"]));
                if (filtros.ContainsKey("HASTA")) q.Where("M.FECHA_", "<=", FuncionesComunes.NNDateTime(filtros["HASTA"]));
            }
            if (nroPagina != 0) q.ForPage(nroPagina, nRegistros);
            SqlResult r = DBCompiler.Compile(q);
            return new SQLResult { Query = r.Sql, Parametros = r.NamedBindings };
        }
    }
}
