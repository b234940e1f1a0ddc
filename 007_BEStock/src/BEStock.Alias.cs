using System;
using System.Collections.Generic;
using System.Data;
using System.Threading.Tasks;
using Comunes;

namespace BE_Stock
{
    public partial class BEStock
    {
        /// <summary>
        /// The web catalogue under the name the robot integrations call it by.
        /// </summary>
        public Task<IEnumerable<Comunes.Models.Stock.Producto>> ConsultarElementosAsync(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100) => ConsultarCatalogoWeb(filtros, nroPagina, nRegistros);

        /// <summary>
        /// The stock per warehouse under the name the forms call it by; with total, also the sum
        /// of CANTID_ over the warehouses.
        /// </summary>
        public DataTable ConsultarStockPorDepositos(string codart) => ConsultarStockPorDeposito(codart);

        public DataTable ConsultarStockPorDepositos(string codart, ref decimal total)
        {
            DataTable dt = ConsultarStockPorDeposito(codart);
            total = 0;
            if (dt != null)
                foreach (DataRow dr in dt.Rows) total += FuncionesComunes.NNDecimal(dr["CANTID_"]);
            return dt;
        }

        /// <summary>
        /// The stock of codart committed by pending orders: the quantity not yet delivered
        /// (CANTID_ - CANHIS_) of the order lines that affect stock, of orders not voided, leaving
        /// out the order ExceptoYo and, when deposi is given, other warehouses. One row per date
        /// (FECHA), also per warehouse (DEPOSITO) when porDeposito and per customer (CUENTA) when
        /// porCuenta; total returns the whole committed quantity.
        /// </summary>
        public DataTable ConsultarStockComprometido(string codart, ref decimal total, bool porDeposito = false, int deposi = 0, int ExceptoYo = 0, bool porCuenta = true)
        {
            string p = Context.DB.GP();
            string grupo = "D.FECSTK_" + (porDeposito ? ", D.DEPOSI_" : "") + (porCuenta ? ", M.CTACTE_" : "");
            string sql = "SELECT D.FECSTK_ AS FECHA"
                + (porDeposito ? ", D.DEPOSI_ AS DEPOSITO" : "")
                + (porCuenta ? ", M.CTACTE_ AS CUENTA" : "")
                + ", SUM(D.CANTID_ - COALESCE(D.CANHIS_, 0)) AS CANTIDAD"
                + " FROM DETMOVNOCONART D INNER JOIN MOVNOCONTABLES M ON M.NUMINT_ = D.NUMINT_"
                + " WHERE D.CODART_ = " + p + "codart AND D.AFESTK_ <> 0 AND M.FECANU_ IS NULL"
                + " AND D.CANTID_ - COALESCE(D.CANHIS_, 0) > 0"
                + " AND (" + p + "deposi = 0 OR D.DEPOSI_ = " + p + "deposi) AND M.NUMINT_ <> " + p + "exceptoyo"
                + " GROUP BY " + grupo + " ORDER BY " + grupo;
            DataTable dt;
            try
            {
                Context.DB.ClearAllParameters();
                Context.DB.AddParameter("codart", codart);
                Context.DB.AddParameter("deposi", deposi);
                Context.DB.AddParameter("exceptoyo", ExceptoYo);
                dt = Context.Query(sql);
            }
            catch (Exception eMess)
            {
                throw new Exception("Error en Stock Comprometido : ", eMess);
            }
            total = 0;
            foreach (DataRow dr in dt.Rows) total += FuncionesComunes.NNDecimal(dr["CANTIDAD"]);
            return dt;
        }
    }
}
