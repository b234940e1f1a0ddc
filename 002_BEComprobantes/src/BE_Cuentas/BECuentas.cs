/*
 * Reads and maintains accounts through the CUENTAS table and its lookup tables. It builds account
 * lists, per-account balances and a ledger of movements with a running balance, and links images
 * to accounts inside transactions. Most queries go through the shared EN.DB: each method clears
 * its parameters, adds its own and runs EN.Query. The web variants run Dapper on EN.DB.connection
 * instead. For the balance query, ArmarCuentasCorrientes records every parameter in _parametros,
 * and ParametrosDapper turns that record into Dapper parameters, so the two must be called in that
 * order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using BE_Comprobantes;
using Comunes;
using Comunes.Models.Cuentas;
using Dapper;
using SylaVel;

namespace BE_Cuentas
{
    /// <summary>
    /// Cuentas (clientes y proveedores): alta, modificación y baja a través de la tabla CUENTAS,
    /// listados, cuenta corriente y movimientos.
    /// </summary>
    public class BECuentas
    {
        /// <summary>
        /// Entorno general del sistema
        /// </summary>
        public Entorno EN;

        /// <summary>
        /// Stays null until the Cuenta getter first reads it.
        /// </summary>
        private CUENTAS Cuenta_;

        /// <summary>
        /// Only stores the environment; nothing is read from the database here.
        /// </summary>
        public BECuentas(Entorno valEN)
        {
            EN = valEN;
        }

        /// <summary>
        /// Tabla principal del help
        /// </summary>
        public CUENTAS Cuenta
        {
            get
            {
                // The first read creates a CUENTAS bound to EN, and later reads return that same
                // instance, so EsDeudor sees whatever TIPO_ has been set on it.
                if (Cuenta_ == null)
                {
                    Cuenta_ = new CUENTAS(EN);
                }
                return Cuenta_;
            }
        }

        /// <summary>
        /// El tipo de la cuenta actual es deudor (clientes) según TIPOCUENTA.
        /// </summary>
        public bool EsDeudor
        {
            get
            {
                TIPOCUENTA tip = new TIPOCUENTA(EN) { NUMERO_ = Cuenta.TIPO_ };
                // If Validar returns false the result is false and ESDEUD_ is not read.
                return tip.Validar() && tip.ESDEUD_;
            }
        }

        /// <summary>
        /// Starts with exactly "SELECT ", which Paginar cuts off by length, and ends with a space
        /// so "WHERE ..." can be appended directly. The LEFT JOINs keep accounts with no type,
        /// zone, locality or VAT regime, with null names.
        /// </summary>
        private const string SelectCuentas =
            "SELECT C.NUMINT_ AS NUMINT, C.TIPO_ AS TIPO, T.NOMBRE_ AS NOM_TIPO, C.NUMERO_ AS NUMERO, C.NOMBRE_ AS NOMBRE, " +
            "C.DENOMI_ AS DENOMI, C.DOMICI_ AS DOMICI, C.CUIT_ AS CUIT, C.TELEFO_ AS TELEFO, C.MAIL_ AS MAIL, " +
            "C.ZONA_ AS ZONA, Z.NOMBRE_ AS NOM_ZONA, C.LOCALI_ AS LOCALI, L.NOMBRE_ AS NOM_LOCALI, " +
            "C.REGIVA_ AS REGIVA, R.NOMBRE_ AS NOM_REGIVA, C.ACTIVI_ AS ACTIVI, C.CATEGO_ AS CATEGO, C.HABILI_ AS HABILI " +
            "FROM CUENTAS C " +
            "LEFT JOIN TIPOCUENTA T ON T.NUMERO_ = C.TIPO_ " +
            "LEFT JOIN ZONAS Z ON Z.NUMERO_ = C.ZONA_ " +
            "LEFT JOIN LOCALIDADES L ON L.NUMERO_ = C.LOCALI_ " +
            "LEFT JOIN REGIVA R ON R.NUMERO_ = C.REGIVA_ ";

        /// <summary>
        /// Lista de cuentas. Los filtros NUMINT, TIPO, ZONA, LOCALI, ACTIVI, CATEGO y REGIVA
        /// comparan por igualdad, NOMBRE busca el texto en el nombre y CANREG limita la cantidad
        /// de filas; un filtro vacío o en cero no se aplica.
        /// </summary>
        public DataTable ConsultarCuentas(Dictionary<string, object> filtros, short tipo = 0, bool soloHabilitadas = false, int nroPagina = 0, int nRegistros = 100)
        {
            List<string> where = new List<string>();
            // The parameters live on the shared EN.DB, so they are cleared before this query adds
            // its own.
            EN.DB.ClearAllParameters();
            // This is ANDed with a TIPO entry in filtros: tipo 2 together with TIPO 3 returns no
            // rows.
            if (tipo != 0)
            {
                where.Add("C.TIPO_ = @TIPOCTA");
                EN.DB.AddParameter("@TIPOCTA", tipo);
            }
            if (soloHabilitadas)
            {
                where.Add("COALESCE(C.HABILI_, FALSE) = FALSE");
            }
            if (filtros != null)
            {
                foreach (string campo in new[] { "NUMINT", "TIPO", "ZONA", "LOCALI", "ACTIVI", "CATEGO", "REGIVA" })
                {
                    // Each key maps to column C.<key>_ and parameter @<key>. For example, {"ZONA":
                    // 5} adds "C.ZONA_ = @ZONA" with 5. A missing key or a value that converts to
                    // 0 is skipped, so no filter can ask for 0.
                    if (filtros.TryGetValue(campo, out object valor) && FuncionesComunes.NNInt32(valor) != 0)
                    {
                        where.Add("C." + campo + "_ = @" + campo);
                        EN.DB.AddParameter("@" + campo, FuncionesComunes.NNInt32(valor));
                    }
                }
                if (filtros.TryGetValue("NOMBRE", out object nombre) && !string.IsNullOrEmpty(FuncionesComunes.NNString(nombre)))
                {
                    where.Add("UPPER(C.NOMBRE_) CONTAINING UPPER(@NOMBRE)");
                    // The text is trimmed only when it is added as a parameter.
                    EN.DB.AddParameter("@NOMBRE", FuncionesComunes.NNString(nombre).Trim());
                }
                if (filtros.TryGetValue("CANREG", out object canreg) && FuncionesComunes.NNInt32(canreg) > 0)
                {
                    // Overrides nRegistros only when CANREG is above 0.
                    nRegistros = FuncionesComunes.NNInt32(canreg);
                }
            }
            // With nroPagina 2 and 100 rows this runs FIRST 100 SKIP 200, ordered by name.
            return EN.Query(Paginar(SelectCuentas, where, "C.NOMBRE_", nroPagina, nRegistros));
        }

        /// <summary>
        /// Cuentas cuyo tipo es deudor (clientes).
        /// </summary>
        public DataTable ConsultarClientes()
        {
            EN.DB.ClearAllParameters();
            // An account with no type gets a null ESDEUD_ from the LEFT JOIN, so it is left out.
            return EN.Query(SelectCuentas + "WHERE T.ESDEUD_ = TRUE ORDER BY C.NOMBRE_");
        }

        /// <summary>
        /// Cuenta corriente de cada cuenta: saldo (los comprobantes que afectan saldo, con el
        /// signo del comprobante) y datos de contacto. Filtros: TIPCTA, CUENTA, FECDSD, FECHST,
        /// SALDSD, SALHST y COMVEN (solo comprobantes vencidos); paginado trae de a 100 cuentas.
        /// </summary>
        public DataTable ConsultarCuentasCorrientes(Dictionary<string, object> cp, bool soloConSaldo = false, bool conAnulados = false, int vendedor = 0, string orden = "", int nroPagina = 0, bool paginado = false)
        {
            string sql = ArmarCuentasCorrientes(cp, soloConSaldo, conAnulados, vendedor, orden);
            // Wraps the grouped query as a derived table, 100 rows per page. Page 3 skips 300
            // rows, and a negative page counts as 0. EN.Query still sees the parameters
            // ArmarCuentasCorrientes put on EN.DB.
            if (paginado) sql = "SELECT FIRST 100 SKIP " + (Math.Max(nroPagina, 0) * 100) + " * FROM (" + sql + ")";
            return EN.Query(sql);
        }

        /// <summary>
        /// La cuenta corriente de ConsultarCuentasCorrientes, como modelos de la web.
        /// </summary>
        public async Task<IEnumerable<CuentaCorriente>> ConsultarCuentasCorrientesWeb(Dictionary<string, object> filtros)
        {
            // Fills _parametros, which ParametrosDapper reads next; calling it again first would
            // replace them.
            string sql = ArmarCuentasCorrientes(filtros, false, false, 0, "");
            DynamicParameters p = ParametrosDapper();
            // Dapper maps each column alias (CTACTE, SALDO, ...) to the CuentaCorriente property
            // with the same name.
            return await EN.DB.connection.QueryAsync<CuentaCorriente>(sql, p);
        }

        /// <summary>
        /// Los datos de una cuenta como modelo de la web; -1 trae todas las cuentas.
        /// </summary>
        public async Task<IEnumerable<Cuenta>> ConsultarCuentasWeb(int nroCuenta)
        {
            // Reflection turns each property X of Cuenta into "C.X_ AS X", so every property needs
            // a CUENTAS column with the same name plus an underscore.
            string cols = string.Join(", ", typeof(Cuenta).GetProperties().Select(x => "C." + x.Name + "_ AS " + x.Name));
            // Passing -1 makes the second condition true for every row, so every account is
            // returned.
            return await EN.DB.connection.QueryAsync<Cuenta>("SELECT " + cols + " FROM CUENTAS C WHERE C.NUMINT_ = @NUMINT OR @NUMINT = -1", new { NUMINT = nroCuenta });
        }

        /// <summary>
        /// Movimientos de la cuenta (comprobantes que afectan saldo, no anulados), con el debe y
        /// el haber según el signo del comprobante y el saldo acumulado. Para una cuenta deudora el
        /// signo positivo va al debe; para una acreedora, al haber. FECDSD o DESDE_ dan la fecha
        /// desde; el saldo anterior a esa fecha entra en la primera fila. Los dos últimos
        /// argumentos son los de la llamada del escritorio y no cambian el resultado.
        /// </summary>
        public DataTable ConsultarMovCtas(Dictionary<string, object> cp, int nroCta, bool esDeudor, int nroPagina = 0, bool soloPendientes = false)
        {
            // With MinValue no movement falls before the start date, so no "Saldo anterior" row
            // appears.
            DateTime desde = DateTime.MinValue;
            if (cp != null)
            {
                // FECDSD wins over DESDE_. A FECDSD key holding null falls through to DESDE_.
                if (cp.TryGetValue("FECDSD", out object f1) && f1 != null) desde = FuncionesComunes.NNDate(f1);
                else if (cp.TryGetValue("DESDE_", out object f2) && f2 != null) desde = FuncionesComunes.NNDate(f2);
            }

            EN.DB.ClearAllParameters();
            EN.DB.AddParameter("@CTACTE", nroCta);
            // IMPORTE carries the voucher's sign. CONCEP falls back to voucher code and number
            // when there is no entry or concept. Sorting by date and then entry makes the balance
            // accumulate in time order.
            string sql = "SELECT M.ASIENT_ AS ASIENT, M.FECHA_ AS FECHA, M.FECVEN_ AS FECVEN, COALESCE(A.CONCEP_, M.COMPRO_ || ' ' || M.NROCOM_) AS CONCEP, " +
                         "M.COMPRO_ AS COMPRO, M.NROCOM_ AS NROCOM, M.OBSERV_ AS OBSERV, M.TASA_ AS TASA, M.NETO1_ + M.NETO2_ + M.NOGRAB_ AS NETO, " +
                         "CASE WHEN CO.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END AS IMPORTE " +
                         "FROM MOVCONTABLES M JOIN COMPROBANTES CO ON CO.CODIGO_ = M.COMPRO_ LEFT JOIN ASIENTOS A ON A.NUMERO_ = M.ASIENT_ " +
                         "WHERE M.CTACTE_ = @CTACTE AND CO.AFESAL_ = TRUE AND M.FECANU_ IS NULL " +
                         "ORDER BY M.FECHA_, M.ASIENT_";
            DataTable mov = EN.Query(sql);

            // The result is built in memory so the running balance can be carried from row to row.
            DataTable dt = new DataTable("MOVCTAS");
            dt.Columns.Add("ASIENT", typeof(int));
            dt.Columns.Add("FECHA", typeof(DateTime));
            dt.Columns.Add("CONCEP", typeof(string));
            dt.Columns.Add("DIAS", typeof(int));
            dt.Columns.Add("DEBE", typeof(decimal));
            dt.Columns.Add("HABER", typeof(decimal));
            dt.Columns.Add("SALDO", typeof(decimal));
            dt.Columns.Add("OBSERV", typeof(string));
            dt.Columns.Add("TASA", typeof(decimal));
            dt.Columns.Add("NETO", typeof(decimal));

            decimal saldo = 0;
            DataRow anterior = null;
            foreach (DataRow r in mov.Rows)
            {
                decimal importe = FuncionesComunes.NNDecimal(r["IMPORTE"]);
                // Flipping the sign for creditors means a positive amount always goes to DEBE.
                // Example: a '+' voucher of 100 on a creditor account becomes -100, so HABER is
                // 100 and the balance is -100.
                if (!esDeudor) importe = -importe;
                saldo += importe;
                DateTime fecha = FuncionesComunes.NNDate(r["FECHA"]);
                // Rows are date-sorted, so every earlier movement comes first and folds into one
                // row dated desde. Example: 100 on the 1st and -30 on the 5th, with desde the
                // 10th, give one "Saldo anterior" row of 70, and later rows continue from 70.
                if (fecha < desde)
                {
                    if (anterior == null)
                    {
                        anterior = dt.NewRow();
                        anterior["ASIENT"] = 0;
                        anterior["FECHA"] = desde;
                        anterior["CONCEP"] = "Saldo anterior";
                        anterior["DIAS"] = 0;
                        anterior["DEBE"] = 0m;
                        anterior["HABER"] = 0m;
                        anterior["OBSERV"] = string.Empty;
                        anterior["TASA"] = 1m;
                        anterior["NETO"] = 0m;
                        dt.Rows.Add(anterior);
                    }
                    anterior["SALDO"] = saldo;
                    continue;
                }
                DateTime vence = FuncionesComunes.NNDate(r["FECVEN"]);
                DataRow n = dt.NewRow();
                n["ASIENT"] = FuncionesComunes.NNInt32(r["ASIENT"]);
                n["FECHA"] = fecha;
                n["CONCEP"] = FuncionesComunes.NNString(r["CONCEP"]).Trim();
                // Days since the due date, negative when it is still ahead: due 10 days ago gives
                // 10, due in 5 days gives -5. It is 0 when FECVEN converts to DateTime.MinValue.
                n["DIAS"] = vence > DateTime.MinValue ? (DateTime.Today - vence.Date).Days : 0;
                // Only one of DEBE and HABER is non-zero, holding the absolute amount.
                n["DEBE"] = importe > 0 ? importe : 0m;
                n["HABER"] = importe < 0 ? -importe : 0m;
                n["SALDO"] = saldo;
                n["OBSERV"] = FuncionesComunes.NNString(r["OBSERV"]);
                n["TASA"] = FuncionesComunes.NNDecimal(r["TASA"]);
                n["NETO"] = FuncionesComunes.NNDecimal(r["NETO"]);
                dt.Rows.Add(n);
            }
            return dt;
        }

        /// <summary>
        /// Un cliente de la vista v_clientes_reparto, o null si no está.
        /// </summary>
        public DataRow ObtenerSelectSql(int idcliente)
        {
            EN.DB.ClearAllParameters();
            EN.DB.AddParameter("@IDCLIENTE", idcliente);
            DataTable dt = EN.Query("SELECT idcliente, razonsocial, cuit, direccion, telefono, mail FROM v_clientes_reparto WHERE idcliente = @IDCLIENTE");
            // Returns null both when the query returns null and when it returns no row.
            return dt != null && dt.Rows.Count > 0 ? dt.Rows[0] : null;
        }

        /// <summary>
        /// Bultos de la vista v_salida_reparto, sumados por cliente o, con porNumero, por número
        /// de salida.
        /// </summary>
        public DataTable ObtenerSelectSql1o2(bool porNumero)
        {
            EN.DB.ClearAllParameters();
            // One row per salida number or per client, with the bultos summed.
            return EN.Query(porNumero
                ? "SELECT numero, SUM(bultos) AS bultos FROM v_salida_reparto GROUP BY numero ORDER BY numero"
                : "SELECT idcliente, SUM(bultos) AS bultos FROM v_salida_reparto GROUP BY idcliente ORDER BY idcliente");
        }

        /// <summary>
        /// Las filas de la vista v_salida_reparto.
        /// </summary>
        public DataTable ObtenerSelectSql3()
        {
            EN.DB.ClearAllParameters();
            return EN.Query("SELECT numero, idcliente, comprobante, bultos, nrocomprobante, id_repart, repartidor FROM v_salida_reparto ORDER BY numero");
        }

        /// <summary>
        /// El régimen 1 siempre discrimina IVA; los demás, según REGIVA.DISIVA_.
        /// </summary>
        public bool DiscriminaIVA(short regIva)
        {
            // Regime 1 returns true without touching the database; any other regime reads REGIVA
            // and gives false when Validar fails.
            if (regIva == 1) return true;
            REGIVA reg = new REGIVA(EN) { NUMERO_ = regIva };
            return reg.Validar() && reg.DISIVA_;
        }

        /// <summary>
        /// Consulta el CUIT de la cuenta en el padrón de AFIP; strErr trae el motivo cuando no se
        /// encuentra.
        /// </summary>
        public bool ValidarCuentaAFIP(ICAE cae, CUENTAS cta, ref string strErr)
        {
            // Hyphens are stripped, so "20-12345678-9" becomes 20123456789.
            long cuit = FuncionesComunes.NNInt64(FuncionesComunes.NNString(cta.CUIT_).Replace("-", string.Empty).Trim());
            // A missing CUIT is reported before a missing client; both return false without
            // calling AFIP.
            if (cuit == 0)
            {
                strErr = "La cuenta " + cta.NOMBRE_ + " no tiene CUIT";
                return false;
            }
            if (cae == null)
            {
                strErr = "No hay cliente de AFIP para validar la cuenta " + cta.NOMBRE_;
                return false;
            }
            return cae.ValidarInscripcionPersona(cuit, ref strErr) != null;
        }

        /// <summary>
        /// Graba la imagen y la asocia a la cuenta, en una transacción.
        /// </summary>
        public bool GrabarImagenCuenta(int numCta, IMAGENES img, LOGS log)
        {
            string mensaje = string.Empty;
            try
            {
                // The image is added first so its NUMERO_ exists for the IMG_CUENTAS link.
                EN.DB.InicioTransaccion();
                // A failed step throws its message, so both inserts are rolled back together and
                // the error is logged.
                if (!img.Agregar(false, ref mensaje, log)) throw new Exception(mensaje);
                IMG_CUENTAS imgCta = new IMG_CUENTAS(EN) { CUENTA_ = numCta, IMAGEN_ = img.NUMERO_ };
                if (!imgCta.Agregar(false, ref mensaje)) throw new Exception(mensaje);
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                FuncionesComunes.WriteLog(ex, "BECuentas.GrabarImagenCuenta");
                return false;
            }
        }

        /// <summary>
        /// Quita la asociación entre la cuenta y la imagen; la imagen queda.
        /// </summary>
        public bool EliminarImagenCuenta(int numCta, IMAGENES img, LOGS log)
        {
            string mensaje = string.Empty;
            try
            {
                EN.DB.InicioTransaccion();
                // Only the IMG_CUENTAS row is removed; the IMAGENES row and log are not touched
                // here.
                IMG_CUENTAS imgCta = new IMG_CUENTAS(EN) { CUENTA_ = numCta, IMAGEN_ = img.NUMERO_ };
                if (!imgCta.Eliminar(string.Empty, false, ref mensaje)) throw new Exception(mensaje);
                EN.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                EN.DB.RollbackTransaccion();
                FuncionesComunes.WriteLog(ex, "BECuentas.EliminarImagenCuenta");
                return false;
            }
        }

        private string ArmarCuentasCorrientes(Dictionary<string, object> cp, bool soloConSaldo, bool conAnulados, int vendedor, string orden)
        {
            // Only vouchers that affect the balance are counted, and voided ones are dropped
            // unless conAnulados is set.
            List<string> where = new List<string> { "CO.AFESAL_ = TRUE" };
            List<string> having = new List<string>();
            EN.DB.ClearAllParameters();
            _parametros.Clear();
            if (!conAnulados) where.Add("M.FECANU_ IS NULL");
            if (vendedor != 0) { where.Add("C.VENDED_ = @VENDED"); Parametro("@VENDED", vendedor); }
            if (cp != null)
            {
                if (cp.TryGetValue("TIPCTA", out object tip) && FuncionesComunes.NNInt32(tip) != 0) { where.Add("C.TIPO_ = @TIPCTA"); Parametro("@TIPCTA", FuncionesComunes.NNInt32(tip)); }
                if (cp.TryGetValue("CUENTA", out object cta) && FuncionesComunes.NNInt32(cta) != 0) { where.Add("C.NUMINT_ = @CUENTA"); Parametro("@CUENTA", FuncionesComunes.NNInt32(cta)); }
                // Dates are cut to the day. With FECDSD, SALDO sums only movements from that date
                // on, not the whole history.
                if (cp.TryGetValue("FECDSD", out object fd) && fd != null) { where.Add("M.FECHA_ >= @FECDSD"); Parametro("@FECDSD", FuncionesComunes.NNDate(fd).Date); }
                if (cp.TryGetValue("FECHST", out object fh) && fh != null) { where.Add("M.FECHA_ <= @FECHST"); Parametro("@FECHST", FuncionesComunes.NNDate(fh).Date); }
                if (cp.TryGetValue("COMVEN", out object cv) && FuncionesComunes.NNBoolean(cv)) { where.Add("M.FECVEN_ < CURRENT_DATE"); }
                // The SUM expression is repeated rather than using the alias SALDO. A bound of 0
                // is ignored, so SALDSD 0 does not exclude negative balances.
                if (cp.TryGetValue("SALDSD", out object sd) && sd != null && FuncionesComunes.NNDecimal(sd) != 0) { having.Add("SUM(CASE WHEN CO.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END) >= @SALDSD"); Parametro("@SALDSD", FuncionesComunes.NNDecimal(sd)); }
                if (cp.TryGetValue("SALHST", out object sh) && sh != null && FuncionesComunes.NNDecimal(sh) != 0) { having.Add("SUM(CASE WHEN CO.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END) <= @SALHST"); Parametro("@SALHST", FuncionesComunes.NNDecimal(sh)); }
            }
            // Drops accounts whose summed balance is exactly zero, and is ANDed with any range
            // bounds.
            if (soloConSaldo) having.Add("SUM(CASE WHEN CO.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END) <> 0");

            // FECVEN is the earliest due date among the counted movements. Only orden "SALDO"
            // sorts by balance, descending; any other value sorts by name.
            return "SELECT C.NUMINT_ AS CTACTE, C.NOMBRE_ AS NOMBRE, C.CUIT_ AS CUIT, T.NOMBRE_ AS TIPO_CUENTA, C.TELEFO_ AS TELEFO, " +
                   "L.NOMBRE_ AS NOMLOC, C.REPRES_ AS REPRES, C.CATEGO_ AS CATEGO, MIN(M.FECVEN_) AS FECVEN, " +
                   "SUM(CASE WHEN CO.SIGNO_ = '-' THEN -M.TOTAL_ ELSE M.TOTAL_ END) AS SALDO, " +
                   "SUM(CASE WHEN CO.SIGNO_ = '-' THEN -(M.NETO1_ + M.NETO2_ + M.NOGRAB_) ELSE M.NETO1_ + M.NETO2_ + M.NOGRAB_ END) AS NETO, " +
                   "C.LIMCTA_ AS LIMITECUENTA, C.HABILI_ AS HABILITADO, C.OBSERV_ AS OBSERVACIONES " +
                   "FROM CUENTAS C JOIN MOVCONTABLES M ON M.CTACTE_ = C.NUMINT_ JOIN COMPROBANTES CO ON CO.CODIGO_ = M.COMPRO_ " +
                   "LEFT JOIN TIPOCUENTA T ON T.NUMERO_ = C.TIPO_ LEFT JOIN LOCALIDADES L ON L.NUMERO_ = C.LOCALI_ " +
                   "WHERE " + string.Join(" AND ", where) + " " +
                   "GROUP BY C.NUMINT_, C.NOMBRE_, C.CUIT_, T.NOMBRE_, C.TELEFO_, L.NOMBRE_, C.REPRES_, C.CATEGO_, C.LIMCTA_, C.HABILI_, C.OBSERV_ " +
                   (having.Count > 0 ? "HAVING " + string.Join(" AND ", having) + " " : string.Empty) +
                   "ORDER BY " + (orden == "SALDO" ? "SALDO DESC" : "C.NOMBRE_");
        }

        /// <summary>
        /// Mirrors the parameters of the latest ArmarCuentasCorrientes call for the Dapper path. It
        /// is shared by every call on this instance.
        /// </summary>
        private readonly Dictionary<string, object> _parametros = new Dictionary<string, object>();

        private void Parametro(string nombre, object valor)
        {
            // A repeated name overwrites the earlier value in the dictionary, while
            // EN.DB.AddParameter still receives every call.
            _parametros[nombre] = valor;
            EN.DB.AddParameter(nombre, valor);
        }

        private DynamicParameters ParametrosDapper()
        {
            DynamicParameters p = new DynamicParameters();
            // Names are stored without their leading '@'.
            foreach (var kv in _parametros) p.Add(kv.Key.TrimStart('@'), kv.Value);
            // The Dapper query does not use EN.DB's parameters, so they are cleared here.
            EN.DB.ClearAllParameters();
            return p;
        }

        private static string Paginar(string select, List<string> where, string orden, int nroPagina, int nRegistros)
        {
            // No row limit is applied when nRegistros is 0 or less. Otherwise FIRST/SKIP is placed
            // right after "SELECT ", and the page times the row count gives the rows skipped.
            string pagina = nRegistros > 0 ? "FIRST " + nRegistros + " SKIP " + (Math.Max(nroPagina, 0) * nRegistros) + " " : string.Empty;
            return "SELECT " + pagina + select.Substring("SELECT ".Length) +
                   (where.Count > 0 ? "WHERE " + string.Join(" AND ", where) + " " : string.Empty) +
                   "ORDER BY " + orden;
        }
    }
}
