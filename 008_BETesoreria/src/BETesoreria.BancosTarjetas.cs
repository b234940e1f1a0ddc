/*
 * Runs treasury operations for bank movements and card coupons over the shared Environment
 * database connection. It deletes a bank movement together with its contra-movement and accounting
 * entry, queries ledger, reconciliation and card-coupon views, computes reconciliation totals,
 * looks up exchange rates and pings a payment endpoint. Most queries first reset the connection's
 * shared parameter list with ClearAllParameters, add their values with AddParameter and then call
 * Environment.Query, so parameters must be bound immediately before the query that uses them. Each
 * write operation runs inside InicioTransaccion/FinTransaccion and calls RollbackTransaccion
 * before rethrowing any failure. Filter dictionaries are read by known keys: unknown keys are
 * ignored and missing keys keep their defaults.
 */
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using SylaVel;
using Newtonsoft.Json.Linq;
using BE_Contabilidad;
using Funciones = Comunes.FuncionesComunes;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// Deletes the movement, then the optional contra-movement, then every detail row of the
        /// accounting entry, then the entry header, all in one transaction. It returns true or
        /// throws and never returns false: on any failure strErr gets the message, the transaction
        /// is rolled back and the exception propagates.
        /// </summary>
        public bool EliminarMovBanco(ref MOVBANCOS MovBanco, ref MOVBANCOS ContraMov, ref string strErr)
        {
            // The header object gets its NUMERO_ from MovBanco.ASIENT_ only after both movement
            // deletes have succeeded.
            ASIENTOS cABe = new ASIENTOS(Environment);

            try
            {
                Environment.DB.InicioTransaccion();

                // Called with an empty condition string, unlike the detail delete below, which
                // passes an explicit NUMERO_ condition.
                if (!MovBanco.Eliminar("", false, ref strErr))
                {
                    throw new Exception("Error al eliminar Registro de movimiento bancario. " + strErr);
                }

                // A NUMERO_ of zero or less means there is no contra-movement, so only the main
                // movement is deleted.
                if (ContraMov.NUMERO_ > 0)
                {
                    if (!ContraMov.Eliminar("", false, ref strErr))
                    {
                        throw new Exception("Error al eliminar Registro de contramovimiento. " + strErr);
                    }
                }

                cABe.NUMERO_ = MovBanco.ASIENT_;

                /*Eliminar el registro de detalle del asiento*/
                DETASIENTOS oDetAsi = new DETASIENTOS(this.Environment);
                oDetAsi.dt = new DataTable();
                // The shared parameters are reset and @NUMERO_ is bound here so that the condition
                // deletes all detail lines of the entry in a single statement.
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<int>("@NUMERO_", cABe.NUMERO_);
                if (!oDetAsi.Eliminar("NUMERO_=@NUMERO_", false, ref strErr))
                {
                    // A server constraint-conflict message is replaced by a user message saying
                    // the line is an automatic detail. Any other failure keeps the original error
                    // text.
                    if (strErr.Contains("The DELETE statement conflicted "))
                    {
                        throw new Exception("El registro no se puede eliminar porque es un detalle automatico. ");
                    }

                    throw new Exception("Error al eliminar registro de detalle. " + strErr);
                }

                // Validar runs on the header after its details are already gone. A failed
                // validation throws, which rolls back both movement deletes as well.
                if (!cABe.Validar()) { throw new Exception("Validacion Adicional no pasó. Avise al Administrador."); }
                if (!cABe.Eliminar("", false, ref strErr))
                {
                    throw new Exception("Error al eliminar Registro de Encabezado de movimiento. " + strErr);
                }

                Environment.DB.FinTransaccion();
                return true;
            }
            catch (Exception Ex)
            {
                // strErr is overwritten so that callers reading the ref value see the same text as
                // the exception message.
                strErr = Ex.Message;
                Environment.DB.RollbackTransaccion();
                throw Ex;
            }
        }

        /// <summary>
        /// Builds one SELECT over VW_MOVBANCOS_LIBROBANCOS wrapped in a derived table f. Date
        /// limits are inlined as quoted literals and returned as the columns fecdesde and fechasta.
        /// The entry number, company and account filters are bound parameters.
        /// </summary>
        public DataTable ConsultarLibroBanco(Dictionary<string, object> filtros, int tipFec, int nroAsi, bool contaPresu, bool tConta)
        {
            try
            {
                DataTable dt;
                int nC = 0;
                string cuenta = "";
                int conta = 0;
                decimal monspei = 0;
                int nroPre = -1;
                int relca = 0;
                bool pago = false;
                bool cobro = false;
                bool ingre = false;
                string desde = "";
                string hasta = "";

                // Each recognised key overwrites its default. With an empty dictionary nC is 0,
                // nroPre is -1, pago and cobro are false, and both dates stay empty.
                foreach (string key in filtros.Keys)
                {
                    switch (key)
                    {
                        case "@Nc":
                            nC = Funciones.NNInt16(filtros[key]);
                            break;
                        case "@Cuenta":
                            cuenta = Funciones.NNString(filtros[key]);
                            break;
                        case "@Conta":
                            conta = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@Monspei":
                            monspei = Funciones.NNDecimal(filtros[key]);
                            break;
                        case "@nroPre":
                            nroPre = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@relca":
                            relca = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@pago":
                            pago = Funciones.NNBoolean(filtros[key]);
                            break;
                        case "@cobro":
                            cobro = Funciones.NNBoolean(filtros[key]);
                            break;
                        case "@ingre":
                            ingre = Funciones.NNBoolean(filtros[key]);
                            break;
                        case "@Desde":
                            // The time part is dropped and the date is wrapped in single quotes as
                            // 'yyyy/MM/dd', so it can be concatenated directly into the SELECT
                            // list.
                            desde = "'" + Funciones.NNDateTime(filtros[key]).Date.ToString("yyyy/MM/dd") + "'";
                            break;
                        case "@Hasta":
                            hasta = "'" + Funciones.NNDateTime(filtros[key]).Date.ToString("yyyy/MM/dd") + "'";
                            break;
                    }
                }

                string cQuery = "";
                string Wh2 = " WHERE 1=1 ";

                // fecdesde and fechasta hold the literal only when tipFec is not -1 and the date
                // was supplied; otherwise they are NULL. The pago column is 1 when pago is set, 0
                // when only cobro is set and -1 otherwise, so pago wins if both are true. The nc
                // and Descrip columns are added only when nroPre is not -1. Root users skip the
                // conta filter. A non-empty cuenta matches either CUENTANI_ or CTAAJE_. The ")f "
                // suffix is appended only when contaPresu and tConta are not both true.
                cQuery = "SELECT f.*,"
                + Funciones.NNString(Funciones.IIf(tipFec != -1 && !string.IsNullOrEmpty(desde), desde, "NULL")) + " as fecdesde,"
                + Funciones.NNString(Funciones.IIf(tipFec != -1 && !string.IsNullOrEmpty(hasta), hasta, "NULL")) + " as fechasta,"
                + Funciones.NNString(Funciones.IIf(pago, " 1 as pago ", Funciones.IIf(cobro, " 0 as pago ", " -1 as pago ")))
                + Funciones.NNString(Funciones.IIf(!(nroPre == -1), ",nc", ""))
                + Funciones.NNString(Funciones.IIf(!(nroPre == -1), ",Descrip", ""))
                + " FROM (SELECT a.* FROM VW_MOVBANCOS_LIBROBANCOS a WITH(NOLOCK)"
                + Wh2
                + Funciones.NNString(Funciones.IIf(nroAsi != 0, " And a.ASIENT_=@ASIENT_", ""))
                + Funciones.NNString(Funciones.IIf(Environment.Usuario.ESROOT_, "", " And a.conta=@conta"))
                + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(cuenta), " And (CUENTANI_=@moneda or CTAAJE_=@moneda)", "")) + Funciones.NNString(Funciones.IIf(contaPresu & tConta, "", ")f "));

                // All parameters are bound whether or not the built text uses them. Note that
                // @moneda carries the account value, not a currency.
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<int>("@Nc", nC);
                Environment.DB.AddParameter<int>("@tipfec", tipFec);
                Environment.DB.AddParameter<int>("@conta", conta);
                Environment.DB.AddParameter<int>("@nroPre", nroPre);
                Environment.DB.AddParameter<int>("@relca", relca);
                Environment.DB.AddParameter<int>("@ASIENT_", nroAsi);
                Environment.DB.AddParameter<string>("@moneda", cuenta);

                dt = Environment.Query(cQuery);
                return dt;
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar Libro Banco", ex);
            }
        }

        /// <summary>
        /// Reads VW_MOVBANCOS_DEPOSITOS_CONCILIACION for one account. Four date limits and an
        /// optional movement type are inlined, and importe, moneda and beneficiary are added as
        /// parameters only when they are supplied.
        /// </summary>
        public DataTable ConsultarConciliacionBancaria(Dictionary<string, object> filtros)
        {
            DataTable dt = new DataTable();
            string cuenta = "";
            string deposito = "";
            string cheque = "";
            bool depositosPendientes = false;
            string benefi = "";
            string nroRef = "";
            string nroIdent = "";
            bool chequeNocobrado = false;
            string moneda = "";
            string importe = "";
            int depNoDep = 0;
            // Keys not listed here are ignored. An absent key leaves its string empty or its flag
            // false.
            foreach (string key in filtros.Keys)
            {
                switch (key)
                {
                    case "@Cuenta":
                        cuenta = Funciones.NNString(filtros[key]);
                        break;
                    case "@Deposito":
                        deposito = "'" + Funciones.NNDateTime(filtros[key]).Date.ToString("yyyy/MM/dd") + "'";
                        break;
                    case "@Cheque":
                        cheque = "'" + Funciones.NNDateTime(filtros[key]).Date.ToString("yyyy/MM/dd") + "'";
                        break;
                    case "@DepositosPendientes":
                        depositosPendientes = Funciones.NNBoolean(filtros[key]);
                        break;
                    case "@Benefi":
                        benefi = Funciones.NNString(filtros[key]);
                        break;
                    case "@Nroref":
                        // The @Nroref and @Nroident values are read as dates and formatted exactly
                        // like the deposit and cheque dates.
                        nroRef = "'" + Funciones.NNDateTime(filtros[key]).Date.ToString("yyyy/MM/dd") + "'";
                        break;
                    case "@Nroident":
                        nroIdent = "'" + Funciones.NNDateTime(filtros[key]).Date.ToString("yyyy/MM/dd") + "'";
                        break;
                    case "@ChequePendiente":
                        chequeNocobrado = Funciones.NNBoolean(filtros[key]);
                        break;
                    case "@Moneda":
                        moneda = Funciones.NNString(filtros[key]);
                        break;
                    case "@Importe":
                        importe = Funciones.NNString(filtros[key]);
                        break;

                }
            }
            try
            {

                string cWhere = "";
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<string>("@CUENTA", cuenta);

                // cWhere starts each clause with " and", so it can be appended after the fixed
                // conditions. Empty filters add neither a clause nor a parameter.
                if (!string.IsNullOrEmpty(importe))
                {
                    cWhere += " and a.IMPORTE_=@Importe";
                    Environment.DB.AddParameter<string>("@Importe", importe);
                }

                if (!string.IsNullOrEmpty(moneda))
                {
                    cWhere += " and a.MONEDA_=@Moneda";
                    Environment.DB.AddParameter<string>("@Moneda", moneda);
                }

                if (!string.IsNullOrEmpty(benefi))
                {
                    cWhere += " and a.BENEFI_=@Benefi";
                    Environment.DB.AddParameter<string>("@Benefi", benefi);
                }

                // When both flags are true, chequeNocobrado wins because it is checked last. For
                // example, true/true leaves depNoDep at 2, which selects tipomov=2.
                if (depositosPendientes)
                {
                    depNoDep = 1;
                }

                if (chequeNocobrado)
                {
                    depNoDep = 2;
                }

                // All four FECHORA_<= conditions are always emitted. A date that was not given
                // falls back to the literal '2000/01/01', so each row must be on or before every
                // supplied date and every fallback. depNoDep 1 adds tipomov=1, 2 adds tipomov=2,
                // and 0 adds nothing.
                string cConsul = "SELECT * FROM VW_MOVBANCOS_DEPOSITOS_CONCILIACION a WHERE a.CUENTA_=@CUENTA AND a.FECHORA_<="
                + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(deposito), deposito, "'2000/01/01'"))
                + " AND a.FECHORA_<=" + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(cheque), cheque, "'2000/01/01'"))
                + " AND a.FECHORA_<=" + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(nroRef), nroRef, "'2000/01/01'"))
                + " AND a.FECHORA_<=" + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(nroIdent), nroIdent, "'2000/01/01'"))
                + Funciones.NNString(Funciones.IIf(depNoDep == 1, " AND a.tipomov=1", Funciones.IIf(depNoDep == 2, " AND a.tipomov=2", "")))
                + " " + cWhere;

                dt = Environment.Query(cConsul);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar Conciliación Bancaria", ex);
            }
            return dt;
        }

        /// <summary>
        /// Returns the VW_MOVBANCOS_CONTRAMOV rows whose entry number, line and account number all
        /// match the three arguments.
        /// </summary>
        public DataTable ConsultarContraMovimientos(int asient, int reglon, int nroCue)
        {
            DataTable dt;
            try
            {
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<int>("@Ampnum", asient);
                Environment.DB.AddParameter<int>("@Ampnon", reglon);
                Environment.DB.AddParameter<int>("@NroCue", nroCue);
                string cQuery = "SELECT * FROM VW_MOVBANCOS_CONTRAMOV WHERE Ampnum_=@Ampnum AND Ampnon_=@Ampnon AND NroCue_=@NroCue";
                dt = Environment.Query(cQuery);
            }
            catch (Exception ex)
            {
                throw ex;
            }
            return dt;
        }

        /// <summary>
        /// Reads VALCTA_ for one fixed account code in CUENTAS and returns it as text. ISNULL makes
        /// a null stored value come back as 0.
        /// </summary>
        public string ConsultarDiferenciaCambio()
        {
            string cQuery = @"SELECT ISNULL(VALCTA_,0) FROM CUENTAS WITH (NOLOCK) WHERE CODCUE_='7422000'";
            return this.Environment.DB.GetString(cQuery);
        }

        ///<summary>Con esta función se calculan todos los totales para llenar los labels respectivos del formulario</summary>
        ///<param name="filtros">Filtros de la Búsqueda</param>
        ///<param name="dtConcil">Datatble a ser calculado</param>
        ///<param name="CanCon">Referencia al label de Cantidad de Conciliados</param>
        ///<param name="DebCon">Referencia al label de Debitos de Conciliados</param>
        ///<param name="HabCon">Referencia al label de Creditos de Conciliados</param>
        ///<param name="SalCon">Referencia al label de Saldo de Conciliados</param>
        ///<param name="CanAho">Referencia al label de Cantidad de Conciliados en esta ventana</param>
        ///<param name="DebAho">Referencia al label de Debitos de Conciliados en esta ventana</param>
        ///<param name="HabAho">Referencia al label de Creditos de Conciliados en esta ventana</param>
        ///<param name="SalAho">Referencia al label de Saldo de Conciliados en esta ventana</param>
        ///<param name="CanNoC">Referencia al label de Cantidad de No Conciliados</param>
        ///<param name="DebNoC">Referencia al label de Debitos de No Conciliados</param>
        ///<param name="HabNoC">Referencia al label de Creditos de No Conciliados</param>
        ///<param name="SalNoC">Referencia al label de Saldo de No Conciliados</param>
        ///<param name="CanTot">Referencia al label de Cantidad Total de Conciliados</param>
        ///<param name="DebTot">Referencia al label de Debitos Totales de Conciliados</param>
        ///<param name="HabTot">Referencia al label de Creditos Totales de Conciliados</param>
        ///<param name="SalTot">Referencia al label de Saldo Totales de Conciliados</param>
        public void CalcularTotalesConciliacion(Dictionary<string, object> filtros, DataTable dtConcil, ref int CanCon, ref decimal DebCon, ref decimal HabCon, ref decimal SalCon
                                                                        , ref int CanAho, ref decimal DebAho, ref decimal HabAho, ref decimal SalAho
                                                                        , ref int CanNoC, ref decimal DebNoC, ref decimal HabNoC, ref decimal SalNoC
                                                                        , ref int CanTot, ref decimal DebTot, ref decimal HabTot, ref decimal SalTot)
        {
            DataTable dt = new DataTable();
            string cuenta = "";
            string fecha = "";
            // Only the @Cuenta and @Fecha keys are read here. Without @Fecha the stored total is
            // not limited by date.
            if (filtros.ContainsKey("@Cuenta"))
            {
                cuenta = Funciones.NNString(filtros["@Cuenta"]);
            }
            if (filtros.ContainsKey("@Fecha"))
            {
                fecha = Funciones.NNDateTime(filtros["@Fecha"]).Date.ToString("yyyy/MM/dd");
            }
            try
            {
                string cQuery;
                // SUM(1) counts the rows, and ISNULL turns an empty match into 0 instead of NULL.
                // @Fecha is bound in both branches, but only the first query text refers to it.
                if (!string.IsNullOrEmpty(fecha))
                {
                    cQuery = "SELECT ISNULL(SUM(1),0) as cant,ISNULL(SUM(debitos),0) as debitos,ISNULL(SUM(creditos),0) as creditos FROM VW_MOVBANCOS_CALCULOSCONCILIACION WHERE "
                    + " a.CUENTA_=@CUENTA AND conciliado=1 AND FECHORA_<=@Fecha";
                }
                else
                {
                    cQuery = "SELECT ISNULL(SUM(1),0) as cant,ISNULL(SUM(debitos),0) as debitos,ISNULL(SUM(creditos),0) as creditos FROM VW_MOVBANCOS_CALCULOSCONCILIACION WHERE "
                    + "a.CUENTA_=@CUENTA AND conciliado=1";
                }
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<string>("@CUENTA", cuenta);
                Environment.DB.AddParameter<string>("@Fecha", fecha);
                dt = Environment.Query(cQuery);

                if (dt.Rows.Count > 0)
                {
                    // These upper-case names still match the cant, debitos and creditos aliases,
                    // because DataRow lookup by column name falls back to a case-insensitive
                    // match.
                    CanCon = Funciones.NNInt32(dt.Rows[0]["CANT"]);
                    DebCon = Funciones.NNDecimal(dt.Rows[0]["DEBITOS"]);
                    HabCon = Funciones.NNDecimal(dt.Rows[0]["CREDITOS"]);
                    // The balance is credits minus debits. For example, debits 150.00 and credits
                    // 400.00 give a balance of 250.00.
                    SalCon = HabCon - DebCon;
                }

                // Rows flagged Principal count as reconciled in this window, and all other rows
                // count as not reconciled. Counts and sums are added to whatever values the caller
                // passed in by ref.
                foreach (DataRow drow in dtConcil.Rows)
                {
                    if (Funciones.NNBoolean(drow["Principal"]))
                    {
                        CanAho++;
                        DebAho = DebAho + Funciones.NNDecimal(drow["debitos"]);
                        HabAho = HabAho + Funciones.NNDecimal(drow["creditos"]);
                    }
                    else
                    {
                        CanNoC++;
                        DebNoC = DebNoC + Funciones.NNDecimal(drow["debitos"]);
                        HabNoC = HabNoC + Funciones.NNDecimal(drow["creditos"]);
                    }
                }

                SalAho = HabAho - DebAho;
                SalNoC = HabNoC - DebNoC;
                // Totals combine the stored reconciled figures with those marked in this window.
                // Not-reconciled amounts are kept out of the totals.
                CanTot = CanCon + CanAho;
                DebTot = DebCon + DebAho;
                HabTot = HabCon + HabAho;
                SalTot = SalCon + SalAho;
                // Rounding happens after the totals are computed, so each total comes from
                // unrounded parts. Math.Round on decimal rounds halves to even by default, so
                // 2.345 becomes 2.34.
                DebCon = Math.Round(DebCon, 2); DebAho = Math.Round(DebAho, 2); DebNoC = Math.Round(DebNoC, 2); DebTot = Math.Round(DebTot, 2);
                HabCon = Math.Round(HabCon, 2); HabAho = Math.Round(HabAho, 2); HabNoC = Math.Round(HabNoC, 2); HabTot = Math.Round(HabTot, 2);
                SalCon = Math.Round(SalCon, 2); SalAho = Math.Round(SalAho, 2); SalNoC = Math.Round(SalNoC, 2); SalTot = Math.Round(SalTot, 2);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al hacer calculos de totales para la conciliación bancaria", ex);
            }
        }

        /// <summary>
        /// Returns the rate of Moneda relative to Respecto. The same currency returns 1 without
        /// querying. A default Fecha is replaced by the server date.
        /// </summary>
        public decimal ObtenerTasa(int Moneda, int Respecto = 1, DateTime Fecha = new DateTime())
        {
            decimal tasa;
            try
            {
                if (Moneda == Respecto)
                {
                    return 1;
                }
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<int>("@Moneda", Moneda);
                Environment.DB.AddParameter<int>("@Respecto", Respecto);
                Environment.DB.AddParameter<object>("@FECHA", Funciones.IIf(Fecha == default(DateTime), Environment.DB.FechaServer(), Fecha));
                // The first lookup reads MONEDA_ for Moneda with PORCA_=0, dated on or before the
                // chosen date.
                string cConsultaDol = "SELECT TOP 1 VALMON_ FROM MONEDA_ WITH(NOLOCK) WHERE CODMON_=@Moneda AND PORCA_=0 AND FECHA_<=@FECHA";
                tasa = Environment.DB.GetDecimal(cConsultaDol);
                // When the first lookup yields 0, the newest HISMONEDAS rate for Respecto on or
                // before the date is read and inverted. For example, 4.00 becomes 0.25. If that
                // rate is also 0, the method returns 0 and avoids dividing by zero.
                if (tasa == 0)
                {
                    string cSql = "SELECT TOP 1 VALMON_ From HISMONEDAS WITH(NOLOCK) WHERE CODMON_=@Respecto AND FECHA_<=@FECHA AND PORCAIT_ =0 ORDER BY FECHA_ DESC";
                    tasa = Environment.DB.GetDecimal(cSql);
                    if (tasa != 0)
                    {
                        tasa = 1 / tasa;
                    }
                }
            }
            catch (Exception ex)
            {
                throw new Exception("Error al consultar tasa de cambio", ex);
            }
            return tasa;
        }

        /// <summary>
        /// The log entry is written inside the transaction before Modificar runs. A false result
        /// from Modificar throws, and the catch block then rolls back.
        /// </summary>
        public bool ModificarCupon(CUPONES Cup)
        {
            try
            {
                Environment.DB.InicioTransaccion();
                Environment.GrabarLog("ModificarCupon", "Tarjeta: " + Cup.NUMTAR_, Cup.NUMINT_, "M");
                if (Cup.Modificar())
                {
                    Environment.DB.FinTransaccion();
                    return true;
                }
                else
                {
                    throw new Exception("Error al intentar modificar cupón.");
                }
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// Deletes one MOVCUPONES row by NUMINT_ and ASIENT_, then closes the gap in line numbers
        /// within the same entry. The values are integers taken from MovCup, so the concatenated
        /// SQL contains only numeric literals.
        /// </summary>
        public bool EliminarMovimientoTarjeta(MOVCUPONES MovCup)
        {
            try
            {
                string cSql = null;
                Environment.DB.InicioTransaccion();

                //Elimina el movimiento
                cSql = "DELETE FROM MOVCUPONES WHERE NUMINT_=" + MovCup.NUMINT_.ToString() + " AND ASIENT_=" + MovCup.ASIENT_.ToString();

                if (Environment.EjecutarQuery(cSql))
                {
                    //Actualiza los números correlativos
                    cSql = "DECLARE @ASIENT INT=" + MovCup.ASIENT_.ToString() + "; UPDATE DETASIENTOS SET REGLON_=REGLON_-1 WHERE ASIENT_=@ASIENT AND REGLON_>" + MovCup.REGLON_.ToString()
                            + "; UPDATE MOVCUPONES SET REGLON_=REGLON_-2 WHERE ASIENT_=@ASIENT AND REGLON_>" + (MovCup.REGLON_ + 1) + ";";
                    if (!Environment.EjecutarQuery(cSql))
                    {
                        throw new Exception("Error al intentar actualizar registros relacionados del movimiento a eliminar");
                    }
                }
                else
                {
                    throw new Exception("Error al intentar eliminar movimiento de Tarjeta");
                }

                // The success log is written only after both statements have run, and just before
                // the commit.
                Environment.GrabarLog("EliminarmovTarjeta", "Registro Eliminado. Asiento: " + MovCup.ASIENT_.ToString() + " Reglón: " + MovCup.REGLON_.ToString(), MovCup.NUMINT_, "M");
                Environment.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // The rollback happens before the error log is written. The caller receives a new
                // exception that carries only the original message.
                Environment.DB.RollbackTransaccion();
                Environment.GrabarLog("EliminarmovTarjeta", "Error al eliminar mov. Ases: " + MovCup.ASIENT_.ToString() + "  Rengl: " + MovCup.REGLON_.ToString(), MovCup.NUMINT_, "M");
                throw new Exception("Succedio un Error: " + ex.Message);
            }
        }

        /// <summary>
        /// Reads VW_TABCUPONES_DETALLE_CONCILIACION. The base condition is lote&lt;&gt;0 unless
        /// ContaPresu and TConta are both true, in which case it is 1=1. Date range, tipomov and
        /// moneda clauses are appended only when those filters are non-empty.
        /// </summary>
        public DataTable ConsultarDetalleTarjetas(Dictionary<string, object> filtros, bool ContaPresu, bool TConta, string OtroOrden = "")
        {
            try
            {
                DataTable dt = null;
                int nC = 0;
                int zOrde = 0;
                string moneda = "";
                int lote = 0;
                int siCaja = 0;
                string tipomov = "";
                int estatus = 0;
                int numtar = 0;
                int numcom = 0;
                int siTrans = 0;
                string desde = "";
                string hasta = "";

                // The @SiTrans key fills siCaja, which is bound as @siCaja, while the @siTransa
                // key fills siTrans. The date strings are passed through as given, without
                // reformatting.
                foreach (string key in filtros.Keys)
                {
                    switch (key)
                    {
                        case "@Nc":
                            nC = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@Orden":
                            zOrde = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@Moneda":
                            // The currency is upper-cased before binding, so a value such as "usd"
                            // is compared as "USD".
                            moneda = Funciones.NNString(filtros[key]).ToUpper();
                            break;
                        case "@Lote":
                            lote = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@SiTrans":
                            siCaja = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@Tipomov":
                            tipomov = Funciones.NNString(filtros[key]);
                            break;
                        case "@Estatus":
                            estatus = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@NUMTAR":
                            numtar = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@NUMCOM":
                            numcom = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@siTransa":
                            siTrans = Funciones.NNInt32(filtros[key]);
                            break;
                        case "@Desde":
                            desde = Funciones.NNString(filtros[key]);
                            break;
                        case "@Hasta":
                            hasta = Funciones.NNString(filtros[key]);
                            break;
                    }
                }

                string cCon = null;
                string cQuery = null;

                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter<int>("@Nc", nC);
                Environment.DB.AddParameter<int>("@lote", lote);
                Environment.DB.AddParameter<int>("@estatus", estatus);
                Environment.DB.AddParameter<int>("@numtar", numtar);
                Environment.DB.AddParameter<int>("@numcom", numcom);
                Environment.DB.AddParameter<int>("@siCaja", siCaja);
                Environment.DB.AddParameter<int>("@siTransa", siTrans);
                Environment.DB.AddParameter<int>("@orden", zOrde);
                Environment.DB.AddParameter<string>("@FechaDesde", desde);
                Environment.DB.AddParameter<string>("@FechaHasta", hasta);
                Environment.DB.AddParameter<string>("@tipomov", tipomov);
                Environment.DB.AddParameter<string>("@moneda", moneda);

                cCon = "SELECT * FROM VW_TABCUPONES_DETALLE_CONCILIACION WHERE " + Funciones.NNString(Funciones.IIf(ContaPresu & TConta, "1=1", "lote<>0")) + " ";

                cQuery = " "
                        + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(desde),
                            " AND FECHACOM>=@FechaDesde", ""))
                        + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(hasta), " AND FECHACOM <=@FechaHasta", ""))
                    + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(tipomov), " AND TIPOMOV=@tipomov ", ""))
                    + Funciones.NNString(Funciones.IIf(!string.IsNullOrEmpty(moneda), " AND MONEDA=@moneda ", ""));

                // Without OtroOrden a fixed sort is used. Otherwise the caller's order list goes
                // through FormatearOrden, which bracket-quotes every column.
                if (string.IsNullOrEmpty(OtroOrden))
                {
                    cQuery = cQuery + " ORDER BY TIPO,lote,numtar,banco,ingre,estatus ";
                }
                else
                {
                    cQuery = cQuery + " ORDER BY " + FormatearOrden(OtroOrden);
                }

                dt = Environment.Query(cCon + cQuery);
                return dt;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Splits the order list on commas and each term on spaces or tabs. A trailing ASC or DESC,
        /// in any case, becomes the direction only when other tokens precede it. The remaining
        /// tokens are rejoined with single spaces, outer brackets are stripped with "]]" unescaped,
        /// and the name is re-escaped and wrapped in brackets. For example, "fecha desc, [monto]"
        /// gives "[fecha] DESC,[monto]".
        /// </summary>
        private static string FormatearOrden(string orden)
        {
            List<string> partes = new List<string>();
            foreach (string termino in orden.Split(','))
            {
                string[] tokens = termino.Trim().Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                // Empty terms, such as the one between two consecutive commas, are skipped. An
                // input made only of commas returns an empty string.
                if (tokens.Length == 0) { continue; }
                int fin = tokens.Length;
                string direccion = "";
                string ultimo = tokens[fin - 1].ToUpperInvariant();
                // A term that is only "desc" has fin equal to 1, so it is kept as the column
                // [DESC] instead of being read as a direction.
                if (fin > 1 && (ultimo == "ASC" || ultimo == "DESC")) { direccion = " " + ultimo; fin--; }
                string columna = string.Join(" ", tokens, 0, fin);
                if (columna.Length > 1 && columna.StartsWith("[") && columna.EndsWith("]"))
                {
                    columna = columna.Substring(1, columna.Length - 2).Replace("]]", "]");
                }
                partes.Add("[" + columna.Replace("]", "]]") + "]" + direccion);
            }
            return string.Join(",", partes);
        }

        public DataTable ConsultarMovimientosTarjetas(int numInt)
        {
            // numInt is an int, so the concatenated text holds only digits and an optional sign.
            string sSQL = "SELECT * FROM VW_TABCUPONES_DETALLE_CONCILIACION WHERE NUMINT_=" + numInt.ToString();
            return Environment.Query(sSQL);
        }

        public DataTable ConsultarCuponesLiquidados(int asi)
        {
            // Binds @ASI on the shared parameter list and then queries the liquidations view for
            // that entry number.
            string sSQL = "SELECT * FROM VW_MOVCUPONES_LIQUIDACIONES WHERE ASIENT_=@ASI";
            Environment.DB.AddParameter<int>("@ASI", asi);
            return Environment.Query(sSQL);
        }

        /// <summary>
        /// Posts a PING command with merchant fields to PayUTestURL. It returns true only when the
        /// response's code is "SUCCESS" and false for any other code. Request or parsing failures
        /// are wrapped in a connection error.
        /// </summary>
        public bool ProbarConexionPayU()
        {
            bool response = false;
            object payload = new { test = false, language = "es", command = "PING", merchant = new { apiLogin = "YOUR_API_LOGIN", apiKey = "YOUR_API_KEY" } };
            try
            {
                JObject res = Environment.PeticionHttp(PayUTestURL, "POST", payload);
                if (Funciones.NNString(res["code"]) == "SUCCESS") { response = true; }
            }
            catch (Exception ex)
            {
                throw new Exception("Error de conexion a PayU", ex);
            }
            return response;
        }
    }
}
