using System;
using System.Data;
using SylaVel;
using Comunes;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// Prefix of the messages this library throws: its assembly name and version.
        /// </summary>
        private static readonly string VERSION_DLL = typeof(BETesoreria).Assembly.GetName().Name + " " + typeof(BETesoreria).Assembly.GetName().Version + " - ";

        /// <summary>
        /// The last closed turn of the register nroCaja, or the last one before nroTurno when it
        /// is given; null when there is none.
        /// </summary>
        public MOVCAJAS ConsultarTurnoAnterior(int nroCaja, int nroTurno = 0)
        {
            string oSql = "SELECT MAX(NROMOV_) AS MAXIMO FROM MOVCAJAS WHERE (FECCIE_ IS NOT NULL) AND NROCAJ_ = " + Environment.DB.GP() + "NROCAJ";
            if (nroTurno > 0) oSql += " AND NROMOV_ < " + Environment.DB.GP() + "NROMOV";
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("NROCAJ", nroCaja);
            if (nroTurno > 0) Environment.DB.AddParameter("NROMOV", nroTurno);
            int nroMov = Environment.DB.GetNumber(oSql);
            if (nroMov == 0) return null;
            MOVCAJAS turno = new MOVCAJAS(Environment) { NROMOV_ = nroMov };
            return turno.Validar() ? turno : null;
        }

        /// <summary>
        /// The register that the turn nroTurno belongs to; 0 when the turn does not exist.
        /// </summary>
        public int ObtenerNroCajaDeTurno(int nroTurno)
        {
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("NROMOV", nroTurno);
            return Environment.DB.GetNumber("SELECT NROCAJ_ FROM MOVCAJAS WHERE NROMOV_ = " + Environment.DB.GP() + "NROMOV");
        }

        /// <summary>
        /// The cash accounts of a register (caja), or of the register of the turn turno when caja
        /// is 0, or of every register when both are 0: register (NUMERO), account (CUENTA), its name
        /// (MATERI), currency (MONEDA, MONEDANOM), and the amount columns a payment fills (MONTO,
        /// MONEDERO at 0, MONLOC 1 for the local currency). The list does not depend on fecha.
        /// </summary>
        public DataTable ConsultarCtasCajas(int caja = 0, int turno = 0, DateTime fecha = default)
        {
            if (caja == 0 && turno != 0) caja = ObtenerNroCajaDeTurno(turno);
            string sql = "SELECT C.CAJA_ AS NUMERO, P.CUENTA_ AS CUENTA, P.DESCRI_ AS MATERI, COALESCE(P.MONEDA_, 1) AS MONEDA, M.NOMBRE_ AS MONEDANOM,"
                + " CAST(0 AS DECIMAL(18,4)) AS MONTO, CAST(0 AS DECIMAL(18,4)) AS MONEDERO, CASE WHEN COALESCE(P.MONEDA_, 1) = 1 THEN 1 ELSE 0 END AS MONLOC"
                + " FROM CTACAJA C INNER JOIN PLANCUENTAS P ON P.CUENTA_ = C.CTACAJ_"
                + " LEFT JOIN MONEDAS M ON M.NUMERO_ = COALESCE(P.MONEDA_, 1)"
                + (caja != 0 ? " WHERE C.CAJA_ = " + Environment.DB.GP() + "CAJA" : "")
                + " ORDER BY C.CAJA_, P.CUENTA_";
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("CAJA", caja);
            DataTable dt = Environment.Query(sql);
            foreach (DataColumn c in dt.Columns) c.ReadOnly = false;
            return dt;
        }

        /// <summary>
        /// The cash accounts of the register nroCaja, or the account cuenta when nroCaja is 0, one
        /// row per account with IMPORTE 0 for the caller to fill.
        /// </summary>
        private DataTable ConsultarCtasCajaParaTraspaso(int nroCaja, string cuenta = "")
        {
            Environment.DB.ClearAllParameters();
            string sql = "SELECT P.CUENTA_ AS CUENTA, P.CUENTA_ AS CTAORI, P.DESCRI_ AS DESCRI, COALESCE(P.MONEDA_, 1) AS MONEDA, 0 AS CENCSO, CAST(0 AS DECIMAL(18,4)) AS IMPORTE FROM PLANCUENTAS P";
            if (nroCaja != 0)
            {
                sql += " INNER JOIN CTACAJA C ON C.CTACAJ_ = P.CUENTA_ WHERE C.CAJA_ = " + Environment.DB.GP() + "CAJA";
                Environment.DB.AddParameter("CAJA", nroCaja);
            }
            else
            {
                sql += " WHERE P.CUENTA_ = " + Environment.DB.GP() + "CUENTA";
                Environment.DB.AddParameter("CUENTA", cuenta);
            }
            DataTable dt = Environment.Query(sql + " ORDER BY P.CUENTA_");
            foreach (DataColumn c in dt.Columns) c.ReadOnly = false;
            return dt;
        }

        /// <summary>
        /// The cash of the turn: the balance (debit minus credit) of each cash account in the entries
        /// linked to the turn, regular entries when contable, budget entries when presupuesto.
        /// CONVERTIDO is the same balance at each line's rate.
        /// </summary>
        private DataTable ConsultarMovEfectivoPorTurno(int nroTurno, bool contable = true, bool presupuesto = false)
        {
            return ConsultarMovTurno(nroTurno, contable, presupuesto, "P.CUECAJ_ = " + Environment.DB.GP() + "CUECAJ");
        }

        /// <summary>
        /// The third-party cheques whose last movement puts them in the turn nroTurno.
        /// </summary>
        private DataTable ConsultarMovChequesPorTurno(int nroTurno, bool contable = true, bool presupuesto = false)
        {
            return ConsultarValoresTurno(nroTurno, contable, presupuesto, "CHEQUES3", "MOVCHEQUES3", 2);
        }

        /// <summary>
        /// The card coupons whose last movement puts them in the turn nroTurno.
        /// </summary>
        private DataTable ConsultarMovCuponesPorTurno(int nroTurno, bool contable = true, bool presupuesto = false)
        {
            return ConsultarValoresTurno(nroTurno, contable, presupuesto, "CUPONES", "MOVCUPONES", 3);
        }

        private DataTable ConsultarMovTurno(int nroTurno, bool contable, bool presupuesto, string filtroCuenta)
        {
            string sql = "SELECT D.CUENTA_ AS CUENTA, D.CUENTA_ AS CTAORI, P.DESCRI_ AS DESCRI, COALESCE(P.MONEDA_, 1) AS MONEDA, D.CENCOS_ AS CENCSO,"
                + " SUM(CASE WHEN D.TIPO_ = 'D' THEN D.MONTO_ ELSE -D.MONTO_ END) AS IMPORTE,"
                + " SUM(CASE WHEN D.TIPO_ = 'D' THEN D.MONTO_ ELSE -D.MONTO_ END * COALESCE(NULLIF(D.TASA_, 0), 1)) AS CONVERTIDO"
                + " FROM ASIXCAJA X INNER JOIN ASIENTOS A ON A.NUMERO_ = X.ASIENT_"
                + " INNER JOIN DETASIENTOS D ON D.NUMERO_ = A.NUMERO_"
                + " INNER JOIN PLANCUENTAS P ON P.CUENTA_ = D.CUENTA_"
                + " WHERE X.NROMOV_ = " + Environment.DB.GP() + "NROMOV AND " + filtroCuenta + FiltroPresupuesto(contable, presupuesto)
                + " GROUP BY D.CUENTA_, P.DESCRI_, P.MONEDA_, D.CENCOS_ ORDER BY D.CUENTA_";
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("NROMOV", nroTurno);
            Environment.DB.AddParameter("CUECAJ", true);
            Environment.DB.AddParameter("PRESUP", presupuesto);
            DataTable dt = Environment.Query(sql);
            foreach (DataColumn c in dt.Columns) c.ReadOnly = false;
            return dt;
        }

        private DataTable ConsultarValoresTurno(int nroTurno, bool contable, bool presupuesto, string tabla, string tablaMov, int formaPago)
        {
            // A value belongs to the turn when its latest movement row (highest FECHA_, then
            // ASIENT_) carries the turn in CAJA_.
            string sql = "SELECT V.NUMINT_ AS NUMINT, D.CUENTA_ AS CUENTA, D.CUENTA_ AS CTAORI, P.DESCRI_ AS DESCRI, COALESCE(V.MONEDA_, 1) AS MONEDA, D.CENCOS_ AS CENCSO,"
                + " V.MONTO_ AS IMPORTE, M.ESTADO_ AS ESTADO, " + formaPago + " AS FORMPAGO, 0 AS CONVERTIDO"
                + " FROM " + tabla + " V INNER JOIN " + tablaMov + " M ON M.NUMINT_ = V.NUMINT_"
                + " INNER JOIN ASIENTOS A ON A.NUMERO_ = M.ASIENT_"
                + " INNER JOIN DETASIENTOS D ON D.NUMERO_ = M.ASIENT_ AND D.REGLON_ = M.REGLON_"
                + " INNER JOIN PLANCUENTAS P ON P.CUENTA_ = D.CUENTA_"
                + " WHERE M.CAJA_ = " + Environment.DB.GP() + "NROMOV" + FiltroPresupuesto(contable, presupuesto)
                + " AND NOT EXISTS (SELECT 1 FROM " + tablaMov + " M2 WHERE M2.NUMINT_ = M.NUMINT_ AND (M2.FECHA_ > M.FECHA_ OR (M2.FECHA_ = M.FECHA_ AND M2.ASIENT_ > M.ASIENT_)))"
                + " ORDER BY V.NUMINT_";
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("NROMOV", nroTurno);
            Environment.DB.AddParameter("PRESUP", presupuesto);
            DataTable dt = Environment.Query(sql);
            foreach (DataColumn c in dt.Columns) c.ReadOnly = false;
            return dt;
        }

        /// <summary>
        /// Regular entries only, budget entries only, or both when both or neither are asked for;
        /// the PRESUP parameter carries presupuesto.
        /// </summary>
        private string FiltroPresupuesto(bool contable, bool presupuesto)
        {
            if (contable == presupuesto) return "";
            return " AND A.PRESUP_ = " + Environment.DB.GP() + "PRESUP";
        }

        /// <summary>
        /// The detail of a transfer entry: the destination accounts of dtCtas are debited with
        /// their IMPORTE and the origin cash of dtEfectivo is credited with its IMPORTE; each cheque
        /// and coupon leaves the origin (DIFERE positive, credit) and enters the destination on the
        /// same account (debit), so the entry balances and each value is marked once.
        /// </summary>
        private DataTable CrearDetAsiTraspaso(DataTable dtCtas, DataTable dtEfectivo, DataTable dtCheques, DataTable dtCupones)
        {
            DataTable dt = new DataTable();
            dt.Columns.Add("CUENTA", typeof(string));
            dt.Columns.Add("CTAORI", typeof(string));
            dt.Columns.Add("CENCSO", typeof(short));
            dt.Columns.Add("IMPORTE", typeof(decimal));
            dt.Columns.Add("DIFERE", typeof(decimal));
            dt.Columns.Add("OBSERV", typeof(string));
            dt.Columns.Add("MUESTAMONEDA", typeof(int));
            dt.Columns.Add("MONEDA", typeof(int));
            dt.Columns.Add("FORMPAGO", typeof(int));
            dt.Columns.Add("NUMINT", typeof(int));
            dt.Columns.Add("ESTADO", typeof(short));

            void Agregar(DataRow r, decimal importe, decimal difere, int formaPago)
            {
                if (importe == 0 && difere == 0) return;
                DataRow n = dt.NewRow();
                n["CUENTA"] = FuncionesComunes.NNString(r["CUENTA"]);
                n["CTAORI"] = FuncionesComunes.NNString(r["CUENTA"]);
                n["CENCSO"] = FuncionesComunes.NNInt16(r["CENCSO"]);
                n["IMPORTE"] = importe;
                n["DIFERE"] = difere;
                n["OBSERV"] = FuncionesComunes.NNString(r["DESCRI"]);
                n["MUESTAMONEDA"] = 1;
                n["MONEDA"] = FuncionesComunes.NNInt32(r["MONEDA"]) == 0 ? 1 : FuncionesComunes.NNInt32(r["MONEDA"]);
                n["FORMPAGO"] = formaPago;
                n["NUMINT"] = r.Table.Columns.Contains("NUMINT") ? FuncionesComunes.NNInt32(r["NUMINT"]) : 0;
                n["ESTADO"] = r.Table.Columns.Contains("ESTADO") ? FuncionesComunes.NNInt16(r["ESTADO"]) : (short)0;
                dt.Rows.Add(n);
            }

            if (dtCtas != null)
                foreach (DataRow r in dtCtas.Rows) Agregar(r, FuncionesComunes.NNDecimal(r["IMPORTE"]), 0, 1);
            if (dtEfectivo != null)
                foreach (DataRow r in dtEfectivo.Rows) Agregar(r, -FuncionesComunes.NNDecimal(r["IMPORTE"]), 0, 1);
            foreach (DataTable valores in new[] { dtCheques, dtCupones })
            {
                if (valores == null) continue;
                foreach (DataRow r in valores.Rows)
                {
                    int formaPago = FuncionesComunes.NNInt32(r["FORMPAGO"]);
                    Agregar(r, 0, FuncionesComunes.NNDecimal(r["IMPORTE"]), formaPago);
                    Agregar(r, FuncionesComunes.NNDecimal(r["IMPORTE"]), 0, formaPago);
                }
            }
            return dt;
        }
    }
}
