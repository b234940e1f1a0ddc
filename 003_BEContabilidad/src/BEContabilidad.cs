/*
 * Implements accounting operations on top of an Entorno: it queries and edits the chart of
 * accounts; writes, edits, reverses and deletes journal entries through entity objects such as
 * ASIENTOS and DETASIENTOS; builds closing entries; and runs balance, ledger, VAT, perception and
 * retention reports. Most write methods open a transaction on Environment.DB, commit at the end
 * and roll back in the catch. GrabarAsiento, GrabarAsientoWOWO and ReversarAsiento instead join a
 * transaction the caller already holds. The Journal header is state shared across calls: several
 * methods read fields the caller set on it and leave a new entry's header in it.
 * ActualizarIndicadores runs stored indicator queries and records their KPI and series results.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Threading.Tasks;
using SylaVel;
using SylaVel.ModelObjects;
using Comunes;
using UtilData;
using static Comunes.FuncionesComunes;

namespace BE_Contabilidad
{
    /// <summary>
    /// Stateful service object: one instance keeps its Environment and a single Journal header, so
    /// successive calls on the same instance see the header fields that earlier calls or the caller
    /// left behind.
    /// </summary>
    public class BEContabilidad
    {

        /// <summary>
        /// Refresh frequency stored in INDICADORES.FRECUE_. ActualizarIndicadores compares it with
        /// the date of the indicator's last successful KPI row, and a stored value outside these
        /// four cases never triggers a run unless every indicator is forced.
        /// </summary>
        public enum FrecuenciasDeIndicadores
        {
            CadaHora = 1,
            CadaDia = 2,
            CadaSemana = 3,
            CadaMes = 4,
        }

        /// <summary>
        /// Shape of an indicator's result, read from INDICADORES.TIPO_. KPI stores one
        /// VALOR/MINIMO/MAXIMO row; Series stores a KPI header plus up to 20 NOMBRE/VALOR rows; any
        /// other stored value stores nothing.
        /// </summary>
        public enum TiposDeIndicadores
        {
            KPI = 1,
            Series = 2,
        }

        /// <summary>
        /// Session context used in this class for every query, transaction call, log write and
        /// current-user value (Usuario.DEPOSI_, NUMERO_, ESROOT_, NOMBRE_). Every entity object
        /// created here is constructed with it as well.
        /// </summary>
        public Entorno Environment;

        /// <summary>
        /// Backing store for Journal; it stays null until Journal is first read or assigned.
        /// </summary>
        private ASIENTOS Asi_;
        /// <summary>
        /// Only stores the context; the Journal header is built lazily on first use.
        /// </summary>
        public BEContabilidad(Entorno valEN)
        {
            Environment = valEN;
        }
        /// <summary>
        /// Creates an ASIENTOS bound to Environment on first read. Assigning null makes the next
        /// read return a fresh empty header, so no field from an earlier entry carries over into
        /// the next save.
        /// </summary>
        public ASIENTOS Journal
        {
            get
            {
                if (Asi_ == null)
                {
                    Asi_ = new ASIENTOS(Environment);
                }
                return Asi_;
            }
            set
            {
                Asi_ = value;
            }
        }
        /// <summary>
        /// Second name for Journal; reads and writes go through the same lazy property and backing
        /// field.
        /// </summary>
        public ASIENTOS Asi { get => Journal; set => Journal = value; }
        /// <summary>
        /// Returns chart-of-accounts rows whose code starts with the filter or whose description
        /// contains it, ordered by code. A null or empty filter returns every account. Any error is
        /// rethrown wrapped in a Spanish message, with the original as inner exception.
        /// </summary>
        public System.Data.DataTable ConsultarPlanCuentas(string filtro = "")
        {
            System.Data.DataTable result;
            try
            {
                // Single quotes are doubled because the value is inlined into the LIKE literals
                // rather than bound as a parameter; null is treated as an empty string.
                string valor = (filtro ?? "").Replace("'", "''");
                // Example: filtro 11 gives (PL."CUENTA_" LIKE '11%' OR PL."DESCRI_" LIKE '%11%'),
                // matching codes beginning with 11 and any description containing 11.
                string Filtro = "(PL.\"CUENTA_\" LIKE '" + valor + "%' OR PL.\"DESCRI_\" LIKE '%" + valor + "%')";
                // The WHERE clause is appended only when the original filtro is non-empty;
                // otherwise the query lists the whole chart.
                string strSQL = " SELECT PL.\"CUENTA_\"," + " PL.\"DESCRI_\"," + " PL.\"ESOBSE_\"," + " PL.\"CODIGO_\"," + " PL.\"ESTADO_\"," + " PL.\"TIPOPA_\", PL.\"AUXILIAR_\" ," + " PL.\"ASIENT_\"," + " PL.\"EMPRESA_\"  " + " FROM \"PLANCUENTAS\" PL" + NNString(IIf(!String.IsNullOrEmpty(filtro), " WHERE " + Filtro, "")) + " ORDER BY PL.\"CUENTA_\"";
                result = Environment.Query(strSQL);
            }
            catch (Exception Ex)
            {
                throw new Exception("Error al consultar el plan de cuentas.", Ex);
            }
            return result;
        }


        /// <summary>
        /// Adds, modifies or deletes the chart account Plan in one transaction, keeping its CTACAJA
        /// link to cash register numCaj in line with Plan.CUECAJ_. estado must match Lit.AGREGAR,
        /// Lit.MODIFICAR or Lit.ELIMINAR; any other value leaves result false, which throws and
        /// rolls back. Every branch logs the operation before the commit, and any failure rolls
        /// back and rethrows, so the method either returns true or throws.
        /// </summary>
        public bool GrabarPlanCuenta(PLANCUENTAS Plan, string estado, short numCaj)
        {
            bool result = false;
            string strErr = "";
            // Prepared before the switch with the account code and numCaj, so every branch can
            // add, validate or delete the same link.
            CTACAJA CtaCaj = new CTACAJA(Environment);

            try
            {
                // Opened before the CAJA lookup, so the read, the entity writes and the log entry
                // all run inside one transaction.
                Environment.DB.InicioTransaccion();

                CtaCaj.CTACAJ_ = Plan.CUENTA_;
                CtaCaj.CAJA_ = numCaj;

                // For a cash account the business unit is always taken from the CAJA row numbered
                // numCaj, overwriting whatever UNINEG_ the caller set on Plan.
                if (Plan.CUECAJ_)
                {
                    Environment.DB.ClearAllParameters();
                    Environment.DB.AddParameter("p1", numCaj);
                    // Example: numCaj 3 whose CAJA row has UNINEG_ 2 makes Plan.UNINEG_ 2 before
                    // the account is saved.
                    short uniNegCaja = NNInt16(Environment.DB.GetNumber("SELECT \"UNINEG_\" FROM \"CAJA\" WHERE \"NUMERO_\"=@p1"));
                    Plan.UNINEG_ = uniNegCaja;
                }
                switch (estado)
                {
                    // Adding inserts the account first and then the register link, so a failed
                    // link insert also rolls back the new account.
                    case Lit.AGREGAR:
                        if (Plan.CUECAJ_)
                        {
                            if (!Plan.Agregar(false, ref strErr)) throw new Exception("Error al intentar agregar la cuenta:" + strErr);
                            if (!CtaCaj.Agregar(false, ref strErr)) throw new Exception("Error al intentar agregar la cuenta de caja:" + strErr);
                        }
                        else
                        {
                            if (!Plan.Agregar(false, ref strErr)) throw new Exception("Error al intentar agregar la cuenta:" + strErr);
                        }
                        // The log entry is written inside the transaction, only after the inserts
                        // succeed.
                        Environment.GrabarLog(Lit.AGREGAR, "Se agregó el ID_ "+Trim(Plan.CUENTA_) + " De nombre " + Plan.DESCRI_ , 0, Plan.CUENTA_);
                        result = true;
                        break;
                    // Modifying a cash account replaces its register link; modifying a non-cash
                    // account removes any link to numCaj.
                    case Lit.MODIFICAR:
                        if (Plan.CUECAJ_)
                        {
                            if (!Plan.Modificar("", ref strErr)) throw new Exception("Error al intentar modificar la cuenta:" + strErr);
                            Environment.DB.AddParameter("p1", Plan.CUENTA_);
                            // Finds the register currently linked to the account; zero means no
                            // link was found.
                            int numCtaCaj = Environment.DB.GetNumber("SELECT \"CAJA_\" FROM \"CTACAJA\" WHERE \"CTACAJ_\"=@p1");
                            if (numCtaCaj != 0)
                            {
                                // CtaCaj.CAJA_ is switched to the found register only for the
                                // delete, then restored to numCaj so the following Agregar creates
                                // the new link. Example: an account linked to register 4 with
                                // numCaj 6 has the link to 4 deleted and a link to 6 added.
                                short numCaja = CtaCaj.CAJA_;
                                CtaCaj.CAJA_ = NNInt16(numCtaCaj);
                                if (!CtaCaj.Eliminar("", false, ref strErr)) throw new Exception("Error al intentar eliminar la cuenta de caja:" + strErr);
                                CtaCaj.CAJA_ = numCaja;
                            }

                            if (!CtaCaj.Agregar(false, ref strErr)) throw new Exception("Error al intentar agregar la cuenta de caja:" + strErr);
                        }
                        else
                        {
                            if (!Plan.Modificar("", ref strErr)) throw new Exception("Error al intentar modificar la cuenta:" + strErr);
                            // A non-cash account keeps no register link: if one validates for this
                            // account and numCaj, it is deleted.
                            if (CtaCaj.Validar())
                            {
                                if (!CtaCaj.Eliminar("", false, ref strErr)) throw new Exception("Error al intentar eliminar la cuenta de caja:" + strErr);
                            }
                        }
                        Environment.GrabarLog(Lit.MODIFICAR, "Se modificó el ID_ " + Trim(Plan.CUENTA_) + " De nombre " + Plan.DESCRI_, 0, Plan.CUENTA_);
                        result = true;
                        break;
                    case Lit.ELIMINAR:
                        // Deletion requires the account to validate first; the account row is
                        // deleted before its register link.
                        if (!Plan.Validar()) throw new Exception("No se pudo eliminar la cuenta. \r" + strErr);
                        if (!Plan.Eliminar("", false, ref strErr)) throw new Exception("Error al intentar eliminar la cuenta:" + strErr);
                        // The link is removed only when Plan is marked as a cash account and the
                        // link for numCaj validates.
                        if (Plan.CUECAJ_)
                        {
                            if (CtaCaj.Validar())
                            {
                                if (!CtaCaj.Eliminar("", false, ref strErr)) throw new Exception("Error al intentar eliminar la cuenta de caja:" + strErr);
                            }
                        }
                        Environment.GrabarLog(Lit.ELIMINAR, "Se eliminó el ID_ " + Trim(Plan.CUENTA_) + " De nombre " + Plan.DESCRI_, 0, Plan.CUENTA_);
                        result = true;
                        break;
                }
                // result is true only after a matching case completed, so an unknown estado
                // reaches the throw and the rollback below.
                if (result)
                {
                    Environment.DB.FinTransaccion();
                }
                else
                {
                    throw new Exception("No se grabó la cuenta.");
                }

            }
            catch (Exception Ex)
            {
                // Rolls back everything done in this call, including the log entry, and rethrows
                // the exception to the caller.
                Environment.DB.RollbackTransaccion();
                throw Ex;
            }
            return result;
        }
        /// <summary>
        /// Returns a Spanish summary of how many rows in each dependent table reference the
        /// account. There is one fragment per table whose count is above zero, each ending in a
        /// comma and space; an empty string means no reference was found. Example: 3 journal lines
        /// and 2 products give " 3 asientos contables,  2 productos, ". Errors are rethrown.
        /// </summary>
        public string ObtenerUsoDeCta(string Cuenta)
        {
            string result = "";
            try
            {
                // The parameter list is cleared once and p1 is bound once; all fourteen count
                // queries below reuse it.
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1", Cuenta);

                int cant = 0;

                // The tables and columns counted here are the ones CambiarYBorrar repoints, apart
                // from CTACAJA. A new table that references accounts therefore belongs in both
                // methods.
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"DETASIENTOS\" WHERE \"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " asientos contables, ";
                }

                // A product counts once even if the account appears in more than one of its three
                // account columns, because the columns are ORed in a single row test.
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"PRODUCTOS\" WHERE (\"CUENTA_\"=@p1 OR \"CUECOS_\"=@p1 OR \"CUEMER_\"=@p1) ");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " productos, ";
                }
                // Voucher, expense and receipt detail tables are checked in both the account
                // column and the cost-account column.
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"DETCOMPRO\" DC WHERE (DC.\"CUENTA_\"=@p1 OR DC.\"CUECOS_\"=@p1)");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de comprobantes de clientes, ";
                }

                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"DETCOMPROPROVEEDORES\" DC WHERE (DC.\"CUENTA_\"=@p1 OR DC.\"CUECOS_\"=@p1)");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de comprobantes de proveedores, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"DETGASTOS\" DC WHERE (DC.\"CUENTA_\"=@p1 OR DC.\"CUECOS_\"=@p1)");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de gastos, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"DETREMI\" DC WHERE (DC.\"CUENTA_\"=@p1 OR DC.\"CUECOS_\"=@p1)");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de remitos de proveedores, ";
                }

                // From here on, each table has a single account column to check.
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"MOVIM\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de movimientos de stock, ";
                }

                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"MOVBAN\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de bancos, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"TARJCRE\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de tarjetas de credito, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"TARJDEB\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de tarjetas de debito, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"CHEQUES3\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de cheques de terceros, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"CUPONES\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de cupones, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"IMPORTES\" WHERE \"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de métodos de pagos, ";
                }
                cant = Environment.DB.GetNumber("SELECT Count(*) FROM \"CAJAMOV\" DC WHERE DC.\"CUENTA_\"=@p1");
                if (cant > 0)
                {
                    result = result + " " + cant.ToString() + " detalles de cierres de cajas, ";
                }

            }
            catch (Exception Ex)
            {
                throw Ex;
            }
            return result;
        }
        /// <summary>
        /// Moves every reference to Cuenta onto CtaDes and then deletes Cuenta, all in one
        /// transaction. Each UPDATE that reports failure throws, which also rolls back the earlier
        /// updates. In every statement p1 is the old code and p2 the new one. Returns true or
        /// throws.
        /// </summary>
        public bool CambiarYBorrar(PLANCUENTAS Cuenta, string CtaDes = "100000000000")
        {
            string Err = "";
            bool result;
            try
            {
                Environment.DB.InicioTransaccion();

                // Parameters are cleared and bound once; every UPDATE below reuses p1 and p2.
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1", Cuenta.CUENTA_);
                Environment.DB.AddParameter("p2", CtaDes);

                // The tables and columns updated here match the ones ObtenerUsoDeCta counts, so
                // after a successful run that method reports no use of the old code in those
                // places.
                if (!Environment.DB.Execute("UPDATE \"DETASIENTOS\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los detalle de asientos");
                if (!Environment.DB.Execute("UPDATE \"PRODUCTOS\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los productos");
                if (!Environment.DB.Execute("UPDATE \"PRODUCTOS\" SET \"CUECOS_\"=@p2 WHERE \"CUECOS_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de costo en los productos");
                if (!Environment.DB.Execute("UPDATE \"PRODUCTOS\" SET \"CUEMER_\"=@p2 WHERE \"CUEMER_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de mercaderías en los productos");
                if (!Environment.DB.Execute("UPDATE \"DETCOMPRO\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los detalle de comprobantes de clientes");
                if (!Environment.DB.Execute("UPDATE \"DETCOMPRO\" SET \"CUECOS_\"=@p2 WHERE \"CUECOS_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de costo en los detalle de comprobantes de clientes");
                // Cash-register links in CTACAJA are repointed only when the last four characters
                // of CtaDes differ from Lit.CEROS; otherwise those rows keep the old code. A
                // CtaDes shorter than four characters makes Substring throw, which rolls back.
                if (CtaDes.Substring(CtaDes.Length - 4) != Lit.CEROS)
                {
                    if (!Environment.DB.Execute("UPDATE \"CTACAJA\" SET \"CTACAJ_\"=@p2 WHERE \"CTACAJ_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de caja en la fila de la caja");
                }
                if (!Environment.DB.Execute("UPDATE \"DETCOMPROPROVEEDORES\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los detalle de comprobantes de proveedores");
                if (!Environment.DB.Execute("UPDATE \"DETCOMPROPROVEEDORES\" SET \"CUECOS_\"=@p2 WHERE \"CUECOS_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de costo en los detalle de comprobantes de proveedores");
                if (!Environment.DB.Execute("UPDATE \"DETGASTOS\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los detalle de gastos");
                if (!Environment.DB.Execute("UPDATE \"DETGASTOS\" SET \"CUECOS_\"=@p2 WHERE \"CUECOS_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de costo en los detalle de gastos");
                if (!Environment.DB.Execute("UPDATE \"DETREMI\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los detalle de remitos de proveedores");
                if (!Environment.DB.Execute("UPDATE \"DETREMI\" SET \"CUECOS_\"=@p2 WHERE \"CUECOS_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta de costo en los detalle de remitos de proveedores");
                if (!Environment.DB.Execute("UPDATE \"MOVIM\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los detalle de movimientos de stock");
                if (!Environment.DB.Execute("UPDATE \"MOVBAN\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los bancos");
                if (!Environment.DB.Execute("UPDATE \"TARJCRE\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en las tarjetas de credito");
                if (!Environment.DB.Execute("UPDATE \"TARJDEB\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en las tarjetas de debito");
                if (!Environment.DB.Execute("UPDATE \"CHEQUES3\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los cheques de terceros");
                if (!Environment.DB.Execute("UPDATE \"CUPONES\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los cupones");
                if (!Environment.DB.Execute("UPDATE \"IMPORTES\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los métodos de pagos");
                if (!Environment.DB.Execute("UPDATE \"CAJAMOV\" SET \"CUENTA_\"=@p2 WHERE \"CUENTA_\"=@p1")) throw new Exception("No se pudo cambiar la cuenta en los cierres de cajas");

                // The account row is deleted last, once no updated table still points at its code.
                if (!Cuenta.Eliminar("", false, ref Err)) throw new Exception("No se pudo Eliminar la cuenta");

                // The log records both codes and is written inside the transaction, before the
                // commit.
                Environment.GrabarLog(Lit.ELIMINAR, "Se eliminó el ID_ " + Cuenta.CUENTA_ + " Y se cambió por el ID_" + CtaDes, 0, Cuenta.CUENTA_);

                Environment.DB.FinTransaccion();
                result = true;
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw ex;
            }
            return result;
        }
        /// <summary>
        /// True when PLANCUENTAS holds a row with this code and ESTADO_ 'I'; false for unknown
        /// codes or any other state.
        /// </summary>
        public bool EsCuentaImputable(string cuenta)
        {
            bool result;
            try
            {
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1", cuenta);
                result = Environment.DB.GetNumber("SELECT Count(*) FROM \"PLANCUENTAS\" WHERE \"ESTADO_\"='I' AND  \"CUENTA_\"=@p1") > 0;
            }
            catch (Exception)
            {
                // Any database error is replaced by a generic message; the original exception is
                // not attached.
                throw new Exception("Error al consultar la cuenta");
            }
            return result;
        }

        /// <summary>
        /// Convenience overload that discards the error text.
        /// </summary>
        public long GrabarAsiento(DataTable dtDet)
        {
            string strErr = "";
            return GrabarAsiento(dtDet, ref strErr);
        }
        /// <summary>
        /// Saves Journal as a new entry with the rows of dtDet as detail lines. Returns the new
        /// entry number, or 0 on any failure, with strErr holding entity error text when one was
        /// produced. dtDet needs the columns named by Lit.CUENTA_ and Lit.CENCOS_ plus DEBE_,
        /// HABER_, OBSERV_ and TASA_; NROMOV_ is optional. Steps run in order: number, header
        /// defaults, header insert, lines, balance check, cash links, budget log, commit.
        /// </summary>
        public long GrabarAsiento(DataTable dtDet, ref string strErr)
        {
            long result = 0;
            // Captured before anything else. When a transaction is already open, this method joins
            // it and never commits or rolls it back, so on failure the caller's transaction is
            // left open with partial writes for the caller to roll back.
            bool inTrans = Environment.DB.HayTransaccionActiva();
            try
            {
                if (!inTrans)
                    Environment.DB.InicioTransaccion();

                // The entry number comes from the ASIENTOS generator; a result of zero or below
                // aborts before anything is written.
                int VueltaMovimiento = Environment.DB.Gen_ID("ASIENTOS", 1);
                if (!(VueltaMovimiento > 0)) throw new Exception("No se competo la operación. No se devolvió el id del movimiento. Consulte a soporte técnico");
                // Overwrites any number Journal held. The defaults below apply only to zero
                // fields, so a Journal reused for a second save keeps values such as ASINUM_ from
                // the first save unless the caller resets them or assigns Journal a new object.
                Journal.NUMERO_ = VueltaMovimiento;
                // Header defaults: type 1 and business unit 1 when unset; deposit, entry deposit
                // and responsible are taken from the current user.
                if (Journal.TIPO_ == 0) Journal.TIPO_ = 1;
                if (Journal.DEPOSI_ == 0) Journal.DEPOSI_ = Environment.Usuario.DEPOSI_;
                if (Journal.RESPON_ == 0) Journal.RESPON_ = Environment.Usuario.NUMERO_;
                if (Journal.UNINEG_ == 0) Journal.UNINEG_ = 1;
                if (Journal.ASIDEP_ == 0) Journal.ASIDEP_ = Environment.Usuario.DEPOSI_;
                if (Journal.ASINUM_ == 0) Journal.ASINUM_ = Journal.NUMERO_;
                // FromBinary(0) equals default(DateTime), so an unset entry date becomes the
                // current local time.
                if (Journal.FECING_ == System.DateTime.FromBinary(0)) Journal.FECING_ = System.DateTime.Now;
                // HORA_ is always refreshed with the current time of day, even when the caller set
                // it.
                Journal.HORA_ = System.DateTime.Now.TimeOfDay;

                // The header is inserted before any line, so a failure in a later step relies on
                // the rollback to remove it.
                if (!Journal.Agregar(false, ref strErr)) throw new Exception("Error: " + strErr);

                // One DETASIENTOS object is reused for every line. REGLON_ starts at 0 and is
                // incremented before each insert, so lines are numbered 1 to n in view order.
                DETASIENTOS Det = new DETASIENTOS(Environment)
                {
                    NUMERO_ = VueltaMovimiento,
                    REGLON_ = 0
                };
                Decimal AcuDebe = 0;
                Decimal AcuHaber = 0;

                // An empty detail table fails after the header insert; the rollback, or the caller
                // when joined, discards the header.
                if (dtDet.Rows.Count == 0) throw new Exception("No hay detalles de asientos");

                // Budget entries mirror negative amounts into the other column before saving.
                // Example: DEBE_ -50 with HABER_ 0 sets HABER_ to 50; DEBE_ 0 with HABER_ -30 sets
                // DEBE_ to 30. The caller's table is modified in place.
                if (Journal.TIPO_ == (int)FuncionesComunes.ETipoAsientos.Presupuestario)
                {
                    foreach (DataRow dr in dtDet.Rows)
                    {
                        if (NNDouble(dr["DEBE_"]) != 0)
                        {
                            if (NNDouble(dr["DEBE_"]) < 0)
                            {
                                dr["HABER_"] = Math.Abs(NNDouble(dr["DEBE_"]));
                            }
                        }
                        else
                        {
                            if (NNDouble(dr["HABER_"]) < 0)
                            {
                                dr["DEBE_"] = Math.Abs(NNDouble(dr["HABER_"]));
                            }
                        }
                    }
                    // Budget rows are saved sorted by TIPO_ and then Empresa, so in this case
                    // dtDet must have both columns or setting the sort throws.
                    dtDet.DefaultView.Sort = "TIPO_ , Empresa";
                }
                // Iterates DefaultView, so the sort applies. For other entry types the lines
                // follow whatever sort or filter the caller left on the view.
                foreach (DataRowView dr in dtDet.DefaultView)
                {
                    Det.REGLON_ = NNInt16(Det.REGLON_ + 1);
                    Det.CUENTA_ = NNString(dr[Lit.CUENTA_]);
                    Det.CENCOS_ = NNInt16(dr[Lit.CENCOS_]);

                    // Side and amount come from the sign. A positive DEBE_ is a D line; a negative
                    // DEBE_ is an H line of its absolute value; when DEBE_ is zero, HABER_ decides
                    // the same way. Example: DEBE_ -120.50 stores MONTO_ 120.50 as H. A row with
                    // both columns zero is stored as a D line of 0.
                    if (NNDouble(dr["DEBE_"]) != 0)
                    {
                        Det.MONTO_ = Math.Abs(NNDecimal(dr["DEBE_"]));
                        Det.TIPO_ = IIf(NNDecimal(dr["DEBE_"]) > 0, "D", "H").ToString();
                    }
                    else
                    {
                        Det.MONTO_ = Math.Abs(NNDecimal(dr["HABER_"]));
                        Det.TIPO_ = IIf(NNDecimal(dr["HABER_"]) > 0, "H", "D").ToString();
                    }
                    Det.OBSERV_ = NNString(dr["OBSERV_"]);
                    Det.TASA_ = NNDecimal(dr["TASA_"]);
                    if (!Det.Agregar(false, ref strErr))
                    {
                        // A primary-key violation is reported as the same account appearing twice
                        // in the detail, and that message is also returned through strErr.
                        if (strErr.Contains("PRIMARY"))
                        {
                            strErr = ("Se identificó que la cuenta existe más de una vez en el detalle");
                            throw new Exception("Se identificó que la cuenta existe más de una vez en el detalle");
                        }
                        else
                        {
                            throw new Exception("Se detectó un error al intentar grabar un detalle." + strErr);
                        }
                    }
                    // Totals use the normalized MONTO_ and side, so they always reflect what was
                    // written.
                    if (Det.TIPO_ == "D")
                    {
                        AcuDebe += Det.MONTO_;
                    }
                    else
                    {
                        AcuHaber += Det.MONTO_;
                    }
                }

                // Both totals are rounded to two decimals before the comparison. Example: debits
                // of 100.004 and credits of 99.996 both round to 100.00 and pass; 100.00 against
                // 100.01 throws.
                AcuDebe = Math.Round(AcuDebe, 2);
                AcuHaber = Math.Round(AcuHaber, 2);

                if (AcuDebe != AcuHaber)
                {
                    throw new Exception("Error: Debe es diferente de Haber");
                }

                ASIXCAJA AsiCaj = new ASIXCAJA(Environment);
                long mucCaja = 0;
                if (dtDet.Rows.Count == 0) throw new Exception("No hay detalles de asientos");

                mucCaja = 0;
                // Cash movements are linked through ASIXCAJA only when dtDet has NROMOV_. Rows are
                // read in table order, not view order, and only consecutive repeats are collapsed.
                // NROMOV_ 7,7,0,9,7 inserts links to 7, 9 and 7 again, while 7,0,7 inserts one,
                // because a zero row leaves the last number unchanged.
                if (dtDet.Columns.Contains("NROMOV_"))
                {
                    foreach (DataRow dr in dtDet.Rows)
                    {
                        if (NNInt64(dr["NROMOV_"]) > 0)
                        {
                            if (mucCaja != NNInt64(dr["NROMOV_"]))
                            {
                                mucCaja = NNInt64(dr["NROMOV_"]);
                                AsiCaj.ASIENT_ = VueltaMovimiento;
                                AsiCaj.NROMOV_ = NNInt32(dr["NROMOV_"]);
                                if (!AsiCaj.Agregar())
                                    throw new Exception("Error al intentar agregar un detalle de caja. ");
                            }

                        }
                    }
                }

                if (Journal.TIPO_ == (int)FuncionesComunes.ETipoAsientos.Presupuestario)
                {
                    // Budget entries also record a PRESUP transaction with action A; the flag
                    // passed is 0 when PRESUP_ is false and 1 otherwise.
                    Environment.GraboTran("PRESUP", "A", Journal.ASIDEP_, Journal.NUMERO_, "", NNInt32((IIf(Journal.PRESUP_ == false, 0, 1))), Trim(Journal.CONCEP_), 0, 0);
                }

                // The commit is guarded because the transaction may belong to the caller. A
                // transaction started outside is left for the caller to commit.
                if (!inTrans)
                    Environment.DB.FinTransaccion();

                result = VueltaMovimiento;
            }
            catch (Exception)
            {
                // Rollback happens only for a transaction this call opened; the exception itself
                // is swallowed and reported as the 0 return.
                if (!inTrans && Environment.DB.HayTransaccionActiva())
                    Environment.DB.RollbackTransaccion();
                result = 0;
            }
            return result;
        }
        /// <summary>
        /// Overload that discards the error text.
        /// </summary>
        public bool EliminarAsiento()
        {
            string strErr = "";
            return EliminarAsiento(ref strErr);
        }
        /// <summary>
        /// Deletes the entry whose number is in Journal.NUMERO_, in its own transaction, together
        /// with its lines. For concepts starting with TARJETA it also deletes the entry's
        /// card-coupon and third-party cheque movements. Returns true on success and false after a
        /// rollback on any failure; strErr then holds entity error text if one was produced.
        /// </summary>
        public bool EliminarAsiento(ref string strErr)
        {
            bool result;
            try
            {
                // Unlike GrabarAsiento, this always opens its own transaction without checking for
                // one already active.
                Environment.DB.InicioTransaccion();
                // The entry must validate first; the CONCEP_, TIPO_, ASIDEP_ and PRESUP_ values
                // tested below are whatever Journal holds after this call.
                if (!Journal.Validar()) throw new Exception("No se pudo validar el asiento a eliminar");
                // Card-coupon movements are removed by NROMOV_ equal to the entry number.
                if (Journal.CONCEP_.StartsWith("TARJETA"))
                {
                    MOVCUPONES cu = new MOVCUPONES(Environment);
                    if (!cu.Eliminar("NROMOV_ = " + NNString(Journal.NUMERO_), false, ref strErr)) throw new Exception("No se completó la operación. Error al eliminar movimiento de tarjetas" + strErr);
                }

                // Third-party cheque movements are removed by ASIENT_ equal to the entry number,
                // under the same TARJETA concept test.
                if (Journal.CONCEP_.StartsWith("TARJETA"))
                {
                    MOVCHEQUES3 cu = new MOVCHEQUES3(Environment);
                    if (!cu.Eliminar("ASIENT_ = " + NNString(Journal.NUMERO_), false, ref strErr)) throw new Exception("No se completó la operación. Error al eliminar movimiento de cheques 3ros." + strErr);
                }
                // Lines are deleted before the header.
                DETASIENTOS asd = new DETASIENTOS(Environment);
                if (!asd.Eliminar("NUMERO_=" + NNString(Journal.NUMERO_), false, ref strErr))
                    throw new Exception("Error al eliminar el detalle de asiento. " + strErr);

                if (!Journal.Eliminar("", false, ref strErr)) throw new Exception("No se completó la operación. Error al eliminar la cabecera de asiento" + strErr);

                // Budget entries record a PRESUP transaction with action B; the flag is 1 when
                // PRESUP_ is false and 2 otherwise.
                if (Journal.TIPO_ == (int)FuncionesComunes.ETipoAsientos.Presupuestario)
                {
                    Environment.GraboTran("PRESUP", "B", Journal.ASIDEP_, Journal.NUMERO_, "", (int)(IIf(Journal.PRESUP_ == false, 1, 2)), Trim(Journal.CONCEP_), 0, 0);
                }

                result = true;

                Environment.DB.FinTransaccion();
            }
            catch (Exception)
            {
                Environment.DB.RollbackTransaccion();
                result = false;
            }
            return result;
        }
        /// <summary>
        /// Overload that discards the error text.
        /// </summary>
        public bool ModificarAsiento(DataTable dtDetAsiento, bool autoAsi)
        {
            string strErr = "";
            return ModificarAsiento(dtDetAsiento, autoAsi, ref strErr);
        }
        /// <summary>
        /// Overload for manual edits: autoAsi is false and the error text is discarded.
        /// </summary>
        public bool ModificarAsiento(DataTable dtDetAsiento)
        {
            string strErr = "";
            return ModificarAsiento(dtDetAsiento, false, ref strErr);
        }

        /// <summary>
        /// Updates Journal's header and its lines from dtDetAsiento in one transaction, checks that
        /// debits equal credits to two decimals, records budget entries, and returns true; any
        /// failure rolls back and rethrows. With autoAsi false, the cash links and all lines are
        /// deleted and rebuilt, numbered 1 to n. With autoAsi true, cash links are untouched and
        /// stored lines are matched by REGLON_: updated in place, added when REGLON_ is 0, with
        /// gaps and trailing lines deleted.
        /// </summary>
        public bool ModificarAsiento(DataTable dtDetAsiento, bool autoAsi, ref string strErr)
        {
            bool result=false;
            try
            {
                Environment.DB.InicioTransaccion();
                // The header is updated first from Journal's current fields; Journal.NUMERO_
                // identifies the entry for every following step.
                if (!Journal.Modificar("", ref strErr))
                    throw new Exception("Error al intentar editar la cabecera de asiento. " + strErr);

                if (!autoAsi)
                {
                    ASIXCAJA AsiCaj = new ASIXCAJA(Environment);
                    long mucCaja = 0;
                    // All cash links of the entry are deleted and rebuilt from NROMOV_, so in this
                    // mode dtDetAsiento must contain NROMOV_ or reading it throws.
                    if (!AsiCaj.Eliminar("ASIENT_=" + NNString(Journal.NUMERO_), false, ref strErr))
                        throw new Exception("Error al eliminar el detalle de caja. " + strErr);

                    if (dtDetAsiento.Rows.Count == 0)
                        throw new Exception("No hay detalles de asientos");

                    dtDetAsiento.DefaultView.Sort = "NROMOV_";
                    Int16 NroDet = 0;

                    foreach (DataRow dr in dtDetAsiento.Rows)
                    {
                        // NROMOV_ is narrowed with NNInt16 here, and as in GrabarAsiento only
                        // consecutive repeats share one link.
                        NroDet = NNInt16(dr["NROMOV_"]);
                        if (NroDet > 0)
                        {
                            if (mucCaja != NroDet)
                            {
                                mucCaja = NroDet;
                                AsiCaj.ASIENT_ = Journal.NUMERO_;
                                AsiCaj.NROMOV_ = NroDet;
                                if (!AsiCaj.Agregar(false, ref strErr))
                                    throw new Exception("Error al intentar agregar un detalle de caja. " + strErr);
                            }
                        }
                    }
                }
                DETASIENTOS Det = new DETASIENTOS(Environment)
                {
                    NUMERO_ = Journal.NUMERO_,
                    REGLON_ = 0
                };
                Decimal AcuDebe = 0;
                Decimal AcuHaber = 0;


                if (!autoAsi)
                {
                    // Every stored line is deleted before reinserting, so the new numbering never
                    // meets old rows.
                    if (!Det.Eliminar("NUMERO_=" + NNString(Journal.NUMERO_), false, ref strErr))
                        throw new Exception("Error al eliminar el detalle de asiento. " + strErr);

                    if (dtDetAsiento.Rows.Count == 0)
                        throw new Exception("No hay detalles de asientos");

                    foreach (DataRow dr in dtDetAsiento.Rows)
                    {
                        Det.REGLON_ = NNInt16(Det.REGLON_ + 1);
                        Det.CUENTA_ = NNString(dr["CUENTA_"]);
                        Det.CENCOS_ = NNInt16(dr["CENCOS_"]);
                        // Signs are kept as given: a nonzero DEBE_ becomes a D line with that
                        // value, otherwise HABER_ becomes an H line. TASA_ is always stored as 0
                        // in this mode.
                        if (NNDecimal(dr["DEBE_"]) != 0)
                        {
                            Det.TIPO_ = "D";
                            Det.MONTO_ = NNDecimal(dr["DEBE_"]);
                        }
                        else
                        {
                            Det.TIPO_ = "H";
                            Det.MONTO_ = NNDecimal(dr["HABER_"]);
                        }
                        Det.OBSERV_ = NNString(dr["OBSERV_"]);
                        Det.TASA_ = NNDecimal("0");
                        if (!Det.Agregar(false, ref strErr))
                            throw new Exception("Error al intentar agregar un detalle de asiento. " + strErr);
                        if (Det.TIPO_ == "D")
                        {
                            AcuDebe = AcuDebe + Det.MONTO_;
                        }
                        else
                        {
                            AcuHaber = AcuHaber + Det.MONTO_;
                        }
                    }
                }
                else
                {
                    // In this mode rows are matched to stored lines by REGLON_, while nroDet
                    // counts the rows 1, 2, 3 in order.
                    if (dtDetAsiento.Rows.Count == 0) throw new Exception("No hay detalles de asientos");

                    Int16 nroDet = 0;
                    foreach (DataRow dr in dtDetAsiento.Rows)
                    {
                        nroDet = NNInt16(nroDet + 1);
                        Det.REGLON_ = NNInt16(dr["REGLON_"]);
                        Det.CUENTA_ = NNString(dr["CUENTA_"]);
                        Det.CENCOS_ = NNInt16(dr["CENCOS_"]);
                        Det.TASA_ = NNDecimal(dr["TASA_"]);
                        if (NNDecimal(dr["DEBE_"]) != 0)
                        {
                            Det.TIPO_ = "D";
                            Det.MONTO_ = NNDecimal(dr["DEBE_"]);
                        }
                        else
                        {
                            Det.TIPO_ = "H";
                            Det.MONTO_ = NNDecimal(dr["HABER_"]);
                        }
                        Det.OBSERV_ = NNString(dr["OBSERV_"]);
                        // A row with REGLON_ 0 is new: it takes the current row position as its
                        // number and is inserted. The check further down then also runs Modificar
                        // on it with the same values.
                        if (Det.REGLON_ == 0)
                        {
                            Det.REGLON_ = nroDet;
                            if (!Det.Agregar(false, ref strErr))
                                throw new Exception("Error al intentar agregar un detalle de asiento. " + strErr);
                        }
                        if (Det.REGLON_ > nroDet)
                        {
                            for (; NNInt16(dr["REGLON_"]) > nroDet; nroDet = NNInt16(nroDet + 1))
                            {
                                Det.REGLON_ = nroDet;
                                if (!Det.Eliminar("", false, ref strErr))
                                    throw new Exception("Error al intentar eliminar un detalle de asiento. ");
                            }
                            Det.REGLON_ = nroDet;
                        }
                        // Only a row whose number equals its position is updated. A row numbered
                        // below its position, such as the second row of REGLON_ 2,1, is neither
                        // written nor deleted, though its amount is still added to the totals
                        // below.
                        if (Det.REGLON_ == nroDet)
                        {
                            if (!Det.Modificar("", ref strErr))
                                throw new Exception("Error al intentar modificar un detalle de asiento. " + strErr);
                        }


                        if (Det.TIPO_ == "D")
                        {
                            AcuDebe = AcuDebe + Det.MONTO_;
                        }
                        else
                        {
                            AcuHaber = AcuHaber + Det.MONTO_;
                        }
                    }
                    // Lines numbered above the last position are removed, so stored lines the
                    // table no longer has are dropped.
                    if (!Det.Eliminar("NUMERO_=" + NNString(Journal.NUMERO_) + " AND REGLON_ > " + NNString(nroDet), false, ref strErr))
                        throw new Exception("Error al intentar eliminar un detalle de asiento. " + strErr);
                }

                // Same two-decimal balance check as GrabarAsiento, applied after all writes; a
                // mismatch rolls everything back.
                AcuDebe = Math.Round(AcuDebe, 2);
                AcuHaber = Math.Round(AcuHaber, 2);

                if (AcuDebe != AcuHaber)
                {
                    throw new Exception("Error: Debe es diferente de Haber");
                }

                if (Journal.TIPO_ == (int)FuncionesComunes.ETipoAsientos.Presupuestario)
                {
                    // Budget entries record a PRESUP transaction with action M; the flag is 1 when
                    // PRESUP_ is true and 2 otherwise.
                    Environment.GraboTran("PRESUP", "M", Journal.ASIDEP_, Journal.NUMERO_, "", NNInt32((IIf(Journal.PRESUP_, 1, 2))), Trim(Journal.CONCEP_), 0, 0);
                }
                Environment.DB.FinTransaccion();
                result = true;
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw ex;
            }
            return result;
        }
        /// <summary>
        /// Overload that discards the error text.
        /// </summary>
        public long GrabarAsientoWOWO(ASIENTOS Asient, DataTable podtDet)
        {
            string strErr = "";
            return GrabarAsientoWOWO(Asient, podtDet, ref strErr);
        }
        /// <summary>
        /// Same as GrabarAsiento but works on the given header instead of Journal. The budget-type
        /// branch below commits any open transaction; other entries commit only the transaction
        /// opened here.
        /// </summary>
        public long GrabarAsientoWOWO(ASIENTOS Asient, DataTable podtDet, ref string strErr)
        {
            long result = 0;
            // Captured before the transaction starts, so the non-budget commit can tell whether
            // the transaction was opened here.
            bool inTrans = Environment.DB.HayTransaccionActiva();
            try
            {
                if (!inTrans)
                    Environment.DB.InicioTransaccion();

                int VueltaMovimiento = Environment.DB.Gen_ID("ASIENTOS", 1);
                if (!(VueltaMovimiento > 0)) throw new Exception("No se competo la operación. No se devolvió el id del movimiento. Consulte a soporte técnico");
                // Asient is written in place: after the call the caller's object holds the new
                // number and any defaults filled here. The defaults follow the same zero-field
                // rules as in GrabarAsiento.
                Asient.NUMERO_ = VueltaMovimiento;
                if (Asient.TIPO_ == 0) Asient.TIPO_ = 1;
                if (Asient.DEPOSI_ == 0) Asient.DEPOSI_ = Environment.Usuario.DEPOSI_;
                if (Asient.RESPON_ == 0) Asient.RESPON_ = Environment.Usuario.NUMERO_;
                if (Asient.UNINEG_ == 0) Asient.UNINEG_ = 1;
                if (Asient.ASIDEP_ == 0) Asient.ASIDEP_ = Environment.Usuario.DEPOSI_;
                if (Asient.ASINUM_ == 0) Asient.ASINUM_ = Asient.NUMERO_;
                if (Asient.FECING_ == System.DateTime.FromBinary(0)) Asient.FECING_ = System.DateTime.Now;
                Asient.HORA_ = System.DateTime.Now.TimeOfDay;

                if (!Asient.Agregar(false, ref strErr)) throw new Exception("Error: " + strErr);

                DETASIENTOS Det = new DETASIENTOS(Environment)
                {
                    NUMERO_ = VueltaMovimiento,
                    REGLON_ = 0
                };
                Decimal AcuDebe = 0;
                Decimal AcuHaber = 0;

                if (podtDet.Rows.Count == 0) throw new Exception("No hay detalles de asientos");

                // Budget entries mirror negative amounts into the other column, modifying podtDet
                // in place. They are then sorted by TIPO_ and Empresa, which must exist as
                // columns.
                if (Asient.TIPO_ == (int)FuncionesComunes.ETipoAsientos.Presupuestario)
                {
                    foreach (DataRow dr in podtDet.Rows)
                    {
                        if (NNDouble(dr["DEBE_"]) != 0)
                        {
                            if (NNDouble(dr["DEBE_"]) < 0)
                            {
                                dr["HABER_"] = Math.Abs(NNDouble(dr["DEBE_"]));
                            }
                        }
                        else
                        {
                            if (NNDouble(dr["HABER_"]) < 0)
                            {
                                dr["DEBE_"] = Math.Abs(NNDouble(dr["HABER_"]));
                            }
                        }
                    }
                    podtDet.DefaultView.Sort = "TIPO_ , Empresa";
                }
                // Line numbering, sign handling, the duplicate-key message and the totals follow
                // the same rules as GrabarAsiento's loop.
                foreach (DataRowView dr in podtDet.DefaultView)
                {
                    Det.REGLON_ = NNInt16(Det.REGLON_ + 1);
                    Det.CUENTA_ = NNString(dr[Lit.CUENTA_]);
                    Det.CENCOS_ = NNInt16(dr[Lit.CENCOS_]);

                    if (NNDouble(dr["DEBE_"]) != 0)
                    {
                        Det.MONTO_ = Math.Abs(NNDecimal(dr["DEBE_"]));
                        Det.TIPO_ = IIf(NNDecimal(dr["DEBE_"]) > 0, "D", "H").ToString();
                    }
                    else
                    {
                        Det.MONTO_ = Math.Abs(NNDecimal(dr["HABER_"]));
                        Det.TIPO_ = IIf(NNDecimal(dr["HABER_"]) > 0, "H", "D").ToString();
                    }
                    Det.OBSERV_ = NNString(dr["OBSERV_"]);
                    Det.TASA_ = NNDecimal(dr["TASA_"]);
                    if (!Det.Agregar(false, ref strErr))
                    {
                        if (strErr.Contains("PRIMARY"))
                        {
                            strErr = ("Se identificó que la cuenta existe más de una vez en el detalle");
                            throw new Exception("Se identificó que la cuenta existe más de una vez en el detalle");
                        }
                        else
                        {
                            throw new Exception("Se detectó un error al intentar grabar un detalle." + strErr);
                        }
                    }
                    if (Det.TIPO_ == "D")
                    {
                        AcuDebe += Det.MONTO_;
                    }
                    else
                    {
                        AcuHaber += Det.MONTO_;
                    }
                }

                AcuDebe = Math.Round(AcuDebe, 2);
                AcuHaber = Math.Round(AcuHaber, 2);

                if (AcuDebe != AcuHaber)
                {
                    throw new Exception("Error: Debe es diferente de Haber");
                }

                ASIXCAJA AsiCaj = new ASIXCAJA(Environment);
                long mucCaja = 0;
                if (podtDet.Rows.Count == 0) throw new Exception("No hay detalles de asientos");

                mucCaja = 0;
                // Cash links are created only for consecutive runs of the same positive NROMOV_,
                // read in table order.
                if (podtDet.Columns.Contains("NROMOV_"))
                {
                    foreach (DataRow dr in podtDet.Rows)
                    {
                        if (NNInt64(dr["NROMOV_"]) > 0)
                        {
                            if (mucCaja != NNInt64(dr["NROMOV_"]))
                            {
                                mucCaja = NNInt64(dr["NROMOV_"]);
                                AsiCaj.ASIENT_ = VueltaMovimiento;
                                AsiCaj.NROMOV_ = NNInt32(dr["NROMOV_"]);
                                if (!AsiCaj.Agregar())
                                    throw new Exception("Error al intentar agregar un detalle de caja. ");
                            }

                        }
                    }
                }

                if (Asient.TIPO_ == (int)FuncionesComunes.ETipoAsientos.Presupuestario)
                {
                    Environment.GraboTran("PRESUP", "A", Asient.ASIDEP_, Asient.NUMERO_, "", NNInt32((IIf(Asient.PRESUP_ == false, 0, 1))), Trim(Asient.CONCEP_), 0, 0);
                    if (Environment.DB.HayTransaccionActiva())
                        Environment.DB.FinTransaccion();
                }
                else if (!inTrans)
                {
                    Environment.DB.FinTransaccion();
                }

                result = VueltaMovimiento;
            }
            catch (Exception)
            {
                // Unlike GrabarAsiento, the catch rolls back any active transaction, including one
                // the caller opened before this call.
                if (Environment.DB.HayTransaccionActiva())
                    Environment.DB.RollbackTransaccion();
                result = 0;
            }
            return result;
        }
        /// <summary>
        /// Replaces the automatic-entry template rows that match every key/value pair in cp with
        /// the non-deleted rows of dt, and logs the old and new rows as brace-delimited text.
        /// Returns true after commit or false after rollback; exceptions are not passed on. cp must
        /// contain COMPRO_ and UNINEG_, which are copied to every new row; a missing key throws and
        /// yields false.
        /// </summary>
        public bool GrabarAutoAsiento(Dictionary<string, object> cp, DataTable dt)
        {
            try
            {
                Environment.DB.InicioTransaccion();
                AUTOASIENTO Asi = new AUTOASIENTO(Environment);
                string strWhere = "";
                // Each key is used both as a column name and as a parameter name, so keys must be
                // AUTOASIENTO column names.
                foreach (string item in cp.Keys)
                {
                    strWhere = strWhere + item + "=@" + item + " AND ";
                }
                // Example: keys COMPRO_ and UNINEG_ build "COMPRO_=@COMPRO_ AND UNINEG_=@UNINEG_
                // AND ", and dropping the last four characters leaves "COMPRO_=@COMPRO_ AND
                // UNINEG_=@UNINEG_ ".
                strWhere = Left(strWhere, Len(strWhere) - 4);
                // The dictionary values are bound as the @key parameters used by both the query
                // and the delete.
                Environment.DB.ImportParameters(cp);
                // Current rows are loaded before deletion so their values can be written to the
                // log.
                Asi.Consultar(Asi.dt, strWhere);
                // param collects a text record of the old rows and then the new ones for the log
                // entry.
                var param = "{";
                foreach (DataRow dr in Asi.dt.Rows)
                {
                    param = param + "{UNINEG_:" + NNString(dr["UNINEG_"]) + ",COMPRO_:" + NNString(dr["COMPRO_"]) + ",CODIMP_:" + NNString(dr["CODIMP_"]) + ",TIPO_:" + NNString(dr["TIPO_"]) + ",CUENTA_:" + NNString(dr["CUENTA_"]) + "},";
                }
                // The same WHERE text selects the rows to delete.
                Asi.Eliminar(strWhere);

                // Key fields are set once from cp; only the remaining fields change per row.
                Asi.COMPRO_ = NNString(cp["COMPRO_"]);
                Asi.UNINEG_ = NNInt16(cp["UNINEG_"]);
                param = param + "}";

                foreach (DataRow dr in dt.Rows)
                {
                    // Deleted rows are skipped because reading their fields throws
                    // DeletedRowInaccessibleException.
                    if (dr.RowState != DataRowState.Deleted)
                    {
                        Asi.CODIMP_ = NNInt16(dr["CODIMP_"]);
                        Asi.CENCOS_ = NNInt16(dr["CENCOS_"]);
                        Asi.CUENTA_ = NNString(dr[Lit.CUENTA_]);
                        // DEFECT_ is always stored as 0.
                        Asi.DEFECT_ = 0;
                        Asi.ORDEN_ = NNInt16(dr["ORDEN_"]);
                        Asi.TIPO_ = NNString(dr["TIPO_"]);
                        Asi.Agregar();
                        param = param + "{UNINEG_:" + NNString(Asi.UNINEG_) + ",COMPRO_:" + Asi.COMPRO_ + ",CODIMP_:" + NNString(dr["CODIMP_"]) + ",TIPO_:" + NNString(dr["TIPO_"]) + ",CUENTA_:" + NNString(dr["CUENTA_"]) + "},";
                    }
                }
                // The log stores the before-and-after record under the action name GRABAR
                // AUTOASIENTO, inside the same transaction.
                Environment.GrabarLog("GRABAR AUTOASIENTO", param, 0, "");
                Environment.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                Environment.DB.RollbackTransaccion();
                return false;
            }
        }
        /// <summary>
        /// Creates a two-line balancing entry for one bank-reconciliation row, links it to bank
        /// movement nroMovBan, and returns the new entry number. The first detail line uses drAsi's
        /// account; the second uses numCue on the opposite side with the same amount. No
        /// transaction is opened here, so a caller that needs the header, lines and link to be
        /// atomic must wrap the call. Any failure is rethrown wrapped.
        /// </summary>
        public long GrabarAsientoConciliacion(DataRow drAsi, int nroMovBan, string numCue)
        {
            decimal AcuDebe = 0;
            decimal AcuHaber = 0;
            string strErr = "";
            int VueltaMovimiento;
            try
            {
                // A null row fails before a number is taken from the generator.
                if (drAsi == null) throw new Exception("No se recibieron los datos del asiento de conciliación.");

                // A new entry number comes from the ASIENTOS generator; only a negative value is
                // rejected here.
                VueltaMovimiento = Environment.DB.Gen_ID("ASIENTOS", 1);
                if (VueltaMovimiento < 0) throw new Exception("Error al obtener el numero de asiento");

                // The header carries only the number, ASINUM_ and the user's deposit; other header
                // fields keep whatever ASIENTOS sets on construction.
                ASIENTOS ASI = new ASIENTOS(Environment)
                {
                    NUMERO_ = VueltaMovimiento,
                    ASINUM_ = VueltaMovimiento,
                    ASIDEP_ = Environment.Usuario.DEPOSI_
                };

                if (!ASI.Agregar(false, ref strErr)) throw new Exception("Error al intentar grabar la cabecera de asiento." + strErr);

                DETASIENTOS Det = new DETASIENTOS(Environment)
                {
                    NUMERO_ = VueltaMovimiento,
                    REGLON_ = 0
                };

                // The loop runs twice: the first pass writes drAsi's account, the second writes
                // numCue.
                for (int i = 1; i <= 2; i++)
                {
                    Det.REGLON_ = 1;
                    Det.CUENTA_ = NNString(IIf(i == 1, NNString(drAsi["CUENTA_"]), numCue));
                    Det.CENCOS_ = NNInt16(drAsi["CENCOS_"]);
                    // Example: DEBE_ 200 gives D 200 on drAsi's account and H 200 on numCue; DEBE_
                    // -200 gives H 200 and D 200; DEBE_ 0 with HABER_ 80 gives H 80 and D 80. Both
                    // lines always carry the same amount on opposite sides.
                    if (NNDecimal(drAsi["DEBE_"]) != 0)
                    {
                        if (i == 1)
                        {
                            Det.MONTO_ = Math.Abs(NNDecimal(drAsi["DEBE_"]));
                            Det.TIPO_ = NNString(IIf(NNDecimal(drAsi["DEBE_"]) > 0, "D", "H"));
                        }
                        else
                        {
                            Det.MONTO_ = Math.Abs(NNDecimal(drAsi["DEBE_"]));
                            Det.TIPO_ = NNString(IIf(NNDecimal(drAsi["DEBE_"]) > 0, "H", "D"));
                        }
                    }
                    else
                    {
                        if (i == 1)
                        {
                            Det.MONTO_ = Math.Abs(NNDecimal(drAsi["HABER_"]));
                            Det.TIPO_ = NNString(IIf(NNDecimal(drAsi["HABER_"]) > 0, "H", "D"));
                        }
                        else
                        {
                            Det.MONTO_ = Math.Abs(NNDecimal(drAsi["HABER_"]));
                            Det.TIPO_ = NNString(IIf(NNDecimal(drAsi["HABER_"]) > 0, "D", "H"));
                        }
                    }
                    Det.OBSERV_ = "";
                    // Both lines carry drAsi's cost center and TASA_ and an empty observation.
                    Det.TASA_ = NNDecimal(drAsi["TASA_"]);
                    if (!Det.Agregar(false, ref strErr)) throw new Exception("Error al intentar grabar un detalle de asiento." + strErr);
                    if (Det.TIPO_ == "D")
                    {
                        AcuDebe = AcuDebe + Det.MONTO_;
                    }
                    else
                    {
                        AcuHaber = AcuHaber + Det.MONTO_;
                    }
                }
                AcuDebe = Math.Round(AcuDebe, 2);
                AcuHaber = Math.Round(AcuHaber, 2);

                if (AcuDebe != AcuHaber)
                {
                    throw new Exception("Error: Debe es diferente de Haber");
                }

                // The link records the new entry, the bank movement, and drAsi's ASIBAN_ and
                // REGBAN_; MOVBAN_ and REGBAN_ are narrowed with NNInt16.
                ASIXMOVBAN AsiBan = new ASIXMOVBAN(Environment)
                {
                    ASIENT_ = VueltaMovimiento,
                    MOVBAN_ = NNInt16(nroMovBan),
                    ASIBAN_ = NNInt32(drAsi["ASIBAN_"]),
                    REGBAN_ = NNInt16(drAsi["REGBAN_"])
                };

                if (!AsiBan.Agregar(false, ref strErr)) throw new Exception("Error al intentar grabar un detalle de Conciliación." + strErr);
            }
            catch (Exception exc)
            {
                throw new Exception("Error al grabar asiento de conciliación.", exc);
            }
            return VueltaMovimiento;
        }

        /// <summary>
        /// Builds the entry that closes the result accounts listed in ctaResult for business unit
        /// uniNeg between fecDsd and fecHst. Each account's net balance is posted on the opposite
        /// side, the difference goes to ctaResEjer, and the lines are renumbered. Runs in one
        /// transaction and returns the new entry number, or throws a wrapped exception after
        /// rollback. Journal is overwritten with the new header but keeps its CONCEP_ and any other
        /// fields the caller set.
        /// </summary>
        public long GrabarAsientoResultado(string ctaResult, string ctaResEjer, DateTime fecDsd, DateTime fecHst, bool presup, short uniNeg)
        {
            DETASIENTOS deta = new DETASIENTOS(Environment);
            PLANCUENTAS Plan = new PLANCUENTAS(Environment);
            string strErr = "";
            long result;
            try
            {
                Environment.DB.InicioTransaccion();
                // The result-of-year account must exist before anything is written.
                Plan.CUENTA_ = ctaResEjer;
                if (!Plan.Validar()) throw new Exception("La cuenta de resultados del ejercicio no existe: " + ctaResEjer);

                string lst = ctaResult;
                string listCta = "";
                // Turns the comma list into a quoted SQL list, doubling quotes in each item.
                // Example: items A and B produce 'A', 'B', and the next step trims three
                // characters and appends ') to give ('A', 'B'). An empty ctaResult makes that
                // Substring throw, which rolls back.
                while (!String.IsNullOrEmpty(lst))
                {
                    listCta = listCta + "'" + ExtractValor(ref lst, ",").Replace("'", "''") + "', ";
                }
                listCta = "(" + listCta.Substring(0, listCta.Length - 3) + "')";

                // Totals per account and side from MOVASI for the unit and dates, excluding TIPO_
                // '0', and restricted to budget units when presup is true and to non-budget units
                // otherwise. ORDER BY keeps each account's rows together for the loop below.
                string strSQL = " SELECT \"CUENTA_\", \"TIPO_\", Sum(\"MONTO_\") As \"TOTAL_\" From \"MOVASI\" M INNER JOIN \"UNINEG\" UN ON M.\"ASIDEP_\"=UN.\"NUMERO_\" WHERE \"FECHA_\" BETWEEN @p1 AND @p2 AND \"TIPO_\"<>'0' AND UN.\"NUMERO_\"=@p3" +
                    NNString(IIf(presup, " AND UN.\"PRESUP_\"=1 AND \"CUENTA_\" IN ", " AND UN.\"PRESUP_\"=0 AND \"CUENTA_\" IN ")) + listCta + " GROUP BY \"CUENTA_\", \"TIPO_\" ORDER BY \"CUENTA_\", \"TIPO_\"";

                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1", fecDsd);
                Environment.DB.AddParameter("p2", fecHst);
                Environment.DB.AddParameter("p3", uniNeg);
                DataTable dt = Environment.Query(strSQL);
                if (dt.Rows.Count == 0)
                {
                    throw new Exception("No hay cuentas con movimientos en este periodo " + fecDsd.ToString() + " A " + fecHst.ToString());
                }

                // Header: a new generator number, the user's deposit for DEPOSI_ and ASIDEP_,
                // ASINUM_ equal to the number, the closing type, and the concept with " PRESUP. "
                // appended for budget runs.
                Journal.NUMERO_ = Environment.DB.Gen_ID("ASIENTOS", 1);
                Journal.DEPOSI_ = Environment.Usuario.DEPOSI_;
                Journal.ASIDEP_ = Environment.Usuario.DEPOSI_;
                Journal.ASINUM_ = Journal.NUMERO_;
                Journal.TIPO_ = NNInt16(FuncionesComunes.ETipoAsientos.Cierre_de_cuentas_de_resultados);
                Journal.CONCEP_ = Journal.CONCEP_ + NNString(IIf(presup, " PRESUP. ", ""));
                if (!Journal.Agregar(false, ref strErr)) throw new Exception("Error al intentar agregar la cabecera de asiento.", new Exception(strErr));

                // cta starts at the first account, so the first row does not trigger a flush.
                var cta = NNString(dt.Rows[0]["CUENTA_"]);
                Decimal ipt = 0;
                Decimal acuDebe = 0;
                Decimal acuHaber = 0;
                int ord = 0;
                int ordi = NNInt32(dt.Rows.Count) + 1;
                foreach (DataRow drDet in dt.Rows)
                {
                    // On an account change, the finished account's net is posted before the
                    // running net resets.
                    if (cta != NNString(drDet["CUENTA_"]))
                    {
                        // Accounts netting to zero produce no line.
                        if (ipt != 0)
                        {
                            deta.CENCOS_ = 1;
                            deta.CUENTA_ = cta;
                            deta.MONTO_ = Math.Abs(ipt);
                            deta.NUMERO_ = Journal.NUMERO_;
                            deta.OBSERV_ = Journal.CONCEP_;
                            // A debit balance (positive ipt) is closed with an H line and a credit
                            // balance with a D line, both for the absolute value. Example: D 500
                            // and H 200 give ipt 300 and an H line of 300.
                            deta.TIPO_ = NNString(IIf(ipt > 0, "H", "D"));
                            if (deta.TIPO_ == "D")
                            {
                                ord = ord + 1;
                                deta.REGLON_ = NNInt16(ord);
                            }
                            else
                            {
                                ordi = ordi + 1;
                                deta.REGLON_ = NNInt16(ordi);
                            }
                            if (!deta.Agregar(false, ref strErr))
                                throw new Exception("Error al intentar agregar el detalle de asiento." + deta.CUENTA_ + ".", new Exception(strErr));
                            if (deta.TIPO_ == "D")
                            {
                                acuDebe = acuDebe + deta.MONTO_;
                            }
                            else
                            {
                                acuHaber = acuHaber + deta.MONTO_;
                            }
                        }
                        cta = NNString(drDet["CUENTA_"]);
                        ipt = 0;
                    }
                    // ipt accumulates debits minus credits for the current account; a row with any
                    // other TIPO_ value adds nothing.
                    ipt = ipt + NNDecimal(IIf(NNString(drDet["TIPO_"]) == "D", drDet["TOTAL_"], 0)) - NNDecimal(IIf(NNString(drDet["TIPO_"]) == "H", drDet["TOTAL_"], 0));
                }
                // The last account never meets a change of code inside the loop, so it is flushed
                // here.
                if (ipt != 0)
                {
                    deta.CENCOS_ = 1;
                    deta.CUENTA_ = cta;
                    deta.MONTO_ = Math.Abs(ipt);
                    deta.NUMERO_ = Journal.NUMERO_;
                    deta.OBSERV_ = Journal.CONCEP_;
                    deta.TIPO_ = NNString(IIf(ipt > 0, "H", "D"));
                    if (deta.TIPO_ == "D")
                    {
                        ord = ord + 1;
                        deta.REGLON_ = NNInt16(ord);
                    }
                    else
                    {
                        ordi = ordi + 1;
                        deta.REGLON_ = NNInt16(ordi);
                    }
                    if (!deta.Agregar(false, ref strErr))
                        throw new Exception("Error al intentar agregar el detalle de asiento." + deta.CUENTA_ + ".", new Exception(strErr));
                    if (deta.TIPO_ == "D")
                    {
                        acuDebe = acuDebe + deta.MONTO_;
                    }
                    else
                    {
                        acuHaber = acuHaber + deta.MONTO_;
                    }
                }
                // If every account nets to zero there is nothing to close, which is reported as an
                // error.
                if (acuDebe == 0 && acuHaber == 0)
                {
                    throw new Exception("No se han encontrado datos desde algunas de las cuentas seleccionadas, revise la lista de cuentas de resultados");
                }
                // The difference of the posted lines, rounded to four decimals, is balanced on
                // ctaResEjer. Example: D lines of 150 and H lines of 300 give -150, so ctaResEjer
                // gets a D line of 150 and both sides total 300.
                if (Math.Round(acuDebe - acuHaber, 4) != 0)
                {
                    deta.CENCOS_ = 1;
                    deta.CUENTA_ = ctaResEjer;
                    deta.MONTO_ = Math.Abs(Math.Round(acuDebe - acuHaber, 4));
                    deta.NUMERO_ = Journal.NUMERO_;
                    deta.OBSERV_ = Journal.CONCEP_;
                    deta.TIPO_ = NNString(IIf(acuDebe - acuHaber > 0, "H", "D"));
                    if (deta.TIPO_ == "D")
                    {
                        ord = ord + 1;
                        deta.REGLON_ = NNInt16(ord);
                    }
                    else
                    {
                        ordi = ordi + 1;
                        deta.REGLON_ = NNInt16(ordi);
                    }
                    if (!deta.Agregar(false, ref strErr))
                        throw new Exception("Error al intentar agregar el detalle de asiento." + deta.CUENTA_ + " (resultado del ejercicio).", new Exception(strErr));
                }
                // Renumbers the lines of the new entry before the commit; a failure aborts and
                // rolls back.
                if (!ReordenarAsiento(Journal.NUMERO_)) throw new Exception("Error al intentar reordenar los detalles del asiento.");
                result = Journal.NUMERO_;
                Environment.DB.FinTransaccion();
            }
            catch (Exception e)
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Se produjo un error al intentar grabar el asiento de resultados.", e);
            }
            return result;
        }
        /// <summary>
        /// Builds a closing entry for business unit Journal.UNINEG_. Every account with movements
        /// between FecDsd and FecHst, except CtaActivo, CtaPasivo and CtaPatNet, gets a line on the
        /// opposite side of its net balance. The lines must balance to four decimals and are
        /// renumbered, and with GrabAper a reversing opening entry is added. Presup picks budget or
        /// non-budget units. Runs in one transaction; failures roll back and are rethrown wrapped.
        /// </summary>
        public long GrabarAsientoCierre(int CtaActivo, int CtaPasivo, int CtaPatNet, DateTime FecDsd, DateTime FecHst, bool GrabAper = false, bool Presup = false)
        {
            DETASIENTOS deta=new DETASIENTOS(Environment);
            string strErr = "";
            long result;
            try
            {
                Environment.DB.InicioTransaccion();
                string strSQL = " SELECT \"CUENTA_\", \"TIPO_\", Sum(\"MONTO_\") As \"TOTAL_\" From \"MOVASI\" M INNER JOIN \"UNINEG\" UN ON M.\"ASIDEP_\"=UN.\"NUMERO_\" WHERE \"FECHA_\" BETWEEN @p1 AND @p2 AND \"TIPO_\"<>'0' AND UN.\"NUMERO_\"=@p3 AND \"CUENTA_\" NOT IN (@p4,@p5,@p6)" +
                    NNString(IIf(Presup, " AND UN.\"PRESUP_\"=1", " AND UN.\"PRESUP_\"=0")) + " GROUP BY \"CUENTA_\", \"TIPO_\" ORDER BY \"CUENTA_\", \"TIPO_\"";

                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1",FecDsd);
                Environment.DB.AddParameter("p2",FecHst);
                Environment.DB.AddParameter("p4", CtaActivo);
                Environment.DB.AddParameter("p5", CtaPasivo);
                Environment.DB.AddParameter("p6", CtaPatNet);
                // The unit filter comes from Journal.UNINEG_, so the caller sets it before
                // calling; the three excluded accounts are bound as parameters.
                Environment.DB.AddParameter("p3", Journal.UNINEG_);
                DataTable dt=Environment.Query(strSQL);
                if (dt.Rows.Count==0)
                {
                    throw new Exception("No hay cuentas con movimientos en este periodo "+FecDsd.ToString()+" A " +FecHst.ToString());
                }
                // Header fields are set as in GrabarAsientoResultado; FECHA_ and the remaining
                // fields come from what Journal already holds.
                Journal.NUMERO_=Environment.DB.Gen_ID("ASIENTOS",1);
                Journal.DEPOSI_=Environment.Usuario.DEPOSI_;
                Journal.ASIDEP_=Environment.Usuario.DEPOSI_;
                Journal.ASINUM_=Journal.NUMERO_;
                Journal.TIPO_=NNInt16(FuncionesComunes.ETipoAsientos.Cierre_de_cuentas_de_resultados);
                Journal.CONCEP_=Journal.CONCEP_+NNString(IIf(Presup," PRESUP. ",""));
                if (!Journal.Agregar(false,ref strErr)) throw new Exception("Error al intentar agregar la cabecera de asiento.",new Exception(strErr));

                var cta = NNString(dt.Rows[0]["CUENTA_"]);
                Decimal ipt = 0;
                Decimal acuDebe =0;
                Decimal acuHaber=0;
                int ord = 0;
                // Same numbering scheme as GrabarAsientoResultado: D lines from 1 upward, H lines
                // from the row count plus 2, compacted later by ReordenarAsiento.
                int ordi = dt.Rows.Count + 1;
                foreach (DataRow drDet in dt.Rows)
                {
                    if (cta != NNString(drDet["CUENTA_"]))
                    {
                        if (ipt != 0)
                        {
                            deta.CENCOS_ = 1;
                            deta.CUENTA_ = cta;
                            deta.MONTO_ = Math.Abs(ipt);
                            deta.NUMERO_ = Journal.NUMERO_;
                            deta.OBSERV_ = Journal.CONCEP_;
                            deta.TIPO_ = NNString(IIf(ipt > 0, "H", "D"));
                            if (deta.TIPO_ == "D")
                            {
                                ord = ord + 1;
                                deta.REGLON_ = NNInt16(ord);
                            }
                            else
                            {
                                ordi = ordi + 1;
                                deta.REGLON_ = NNInt16(ordi);
                            }
                            if (!deta.Agregar(false, ref strErr))
                                throw new Exception("Error al intentar agregar el detalle de asiento." + deta.CUENTA_ + " (cierre).", new Exception(strErr));
                            if (deta.TIPO_ == "D")
                            {
                                acuDebe = acuDebe + deta.MONTO_;
                            }
                            else
                            {
                                acuHaber = acuHaber + deta.MONTO_;
                            }
                        }
                        cta = NNString(drDet["CUENTA_"]);
                        ipt = 0;
                    }
                    // Running net, account grouping and the final flush follow
                    // GrabarAsientoResultado; accounts netting to zero get no line.
                    ipt = ipt + NNDecimal(IIf(NNString(drDet["TIPO_"]) == "D", drDet["TOTAL_"], 0)) - NNDecimal(IIf(NNString(drDet["TIPO_"]) == "H", drDet["TOTAL_"], 0));
                }
                if (ipt != 0)
                {
                    deta.CENCOS_ = 1;
                    deta.CUENTA_ = cta;
                    deta.MONTO_ = Math.Abs(ipt);
                    deta.NUMERO_ = Journal.NUMERO_;
                    deta.OBSERV_ = Journal.CONCEP_;
                    deta.TIPO_ = NNString(IIf(ipt > 0, "H", "D"));
                    if (deta.TIPO_ == "D")
                    {
                        ord = ord + 1;
                        deta.REGLON_ = NNInt16(ord);
                    }
                    else
                    {
                        ordi = ordi + 1;
                        deta.REGLON_ = NNInt16(ordi);
                    }
                    if (!deta.Agregar(false, ref strErr))
                        throw new Exception("Error al intentar agregar el detalle de asiento." + deta.CUENTA_ + " (cierre).", new Exception(strErr));
                    if (deta.TIPO_ == "D")
                    {
                        acuDebe = acuDebe + deta.MONTO_;
                    }
                    else
                    {
                        acuHaber = acuHaber + deta.MONTO_;
                    }
                }
                if (acuDebe == 0 && acuHaber == 0)
                {
                    throw new Exception("No se han encontrado datos desde algunas de las cuentas seleccionadas, revise la lista de cuentas de resultados");
                }
                acuDebe = Math.Round(acuDebe, 4);
                acuHaber = Math.Round(acuHaber, 4);
                // No balancing account is posted here: any difference left after rounding to four
                // decimals aborts the whole operation.
                if (Math.Round(acuDebe - acuHaber, 4) != 0)
                {
                    throw new Exception("Se produjo un error detectando un descuadre en el asiento "+(acuDebe-acuHaber).ToString()+" reintente esta operación.");
                }
                if (!ReordenarAsiento(Journal.NUMERO_)) throw new Exception("Error al intentar reordenar los detalles del asiento.");
                if (GrabAper)
                {
                    // The opening entry reverses the closing one inside the same transaction,
                    // since ReversarAsiento joins an active one. It is dated the day after
                    // Journal.FECHA_, has type 3 and gets its own concept.
                    if (!ReversarAsiento(Journal.NUMERO_, "Apertura cuentas PN ant. " + Journal.CONCEP_,  Journal.FECHA_.AddDays(1), 3)) throw new Exception("Error al intentar reordenar los detalles del asiento de apertura.");
                }
                // When GrabAper is true, ReversarAsiento has loaded the opening entry into
                // Journal, so the number returned here is the opening entry's; otherwise it is the
                // closing entry's.
                result = Journal.NUMERO_;
                Environment.DB.FinTransaccion();
            }
            catch (Exception e)
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Se produjo un error al intentar grabar el asiento de cierre.", e);
            }
            return result;
        }
        /// <summary>
        /// Saves a template entry named Concep with one line per row of dtDet, numbered 1 to n, in
        /// one transaction; any failure rolls back and rethrows wrapped. Rows supply CUENTA_,
        /// CENCOS_, TOTAL_ as the amount, OBSERV_, and DEBE_ as a boolean that picks D when true
        /// and H otherwise.
        /// </summary>
        public bool GrabarAsientoModelo(String Concep, DataTable dtDet)
        {

            String strErr="";
            bool result;
            try
            {
                Environment.DB.InicioTransaccion();
                ASIENTOSMODELOS asientomodelo = new ASIENTOSMODELOS(Environment)
                {
                    NOMBRE_ = Concep
                };
                if (!asientomodelo.Agregar(false,ref strErr)) throw new Exception("No se pudo grabar el encabezado del modelo de asiento");
                // Lines take the header's NUMERO_ as it stands after Agregar.
                DETASIENTOSMODELOS Det=new DETASIENTOSMODELOS(Environment)
                {
                    NUMERO_ = asientomodelo.NUMERO_,
                    REGLON_ = 0
                };
                foreach (DataRow dr in dtDet.Rows)
                {
                    Det.REGLON_ = NNInt16(Det.REGLON_ + 1);
                    Det.CUENTA_ = NNString(dr["CUENTA_"]);
                    // Cost center 0 is stored as 1; any other value is kept. Example: CENCOS_ 0
                    // gives 1 and CENCOS_ 4 gives 4.
                    Det.CENCOS_ = NNInt16(NNInt16(dr["CENCOS_"]) == 0 ? 1 : dr["CENCOS_"]);
                    Det.MONTO_ = NNDecimal(dr["TOTAL_"]);
                    Det.OBSERV_ = NNString(dr["OBSERV_"]);
                    if (NNBoolean(dr["DEBE_"]))
                    {
                        Det.TIPO_ = "D";
                    }
                    else
                    {
                        Det.TIPO_ = "H";
                    }
                    if (!Det.Agregar(false, ref strErr))
                    {
                        throw new Exception("No se pudo agregar el detalle de asientos");
                    }

                }
                Environment.DB.FinTransaccion();
                result = true;
            }
            catch (Exception e) 
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Error al intentar cargar un detalle de asiento modelo",e);
            }
            return result;
        }
        /// <summary>
        /// Updates template numAsiMod in one transaction. It renames the header, updates lines that
        /// exist, appends rows that do not exist after the highest REGLON_ present in dtDet, and
        /// finally deletes the lines in listaDetEliminados. Returns true, or rethrows wrapped after
        /// rollback.
        /// </summary>
        public bool ModificarAsientoModelo(int numAsiMod, String Concep, DataTable dtDet, List<DataRow> listaDetEliminados)
        {
            int nroChequeAnt = 0;
            string strErr = "";
            bool result;
            try
            {
                Environment.DB.InicioTransaccion();
                ASIENTOSMODELOS asientomodelo = new ASIENTOSMODELOS(Environment)
                {
                    NUMERO_ = numAsiMod,
                    NOMBRE_ = Concep
                };
                if (!asientomodelo.Modificar("", ref strErr)) throw new Exception("No se pudo modificar el encabezado del asiento modelo");
                
                DETASIENTOSMODELOS Det=new DETASIENTOSMODELOS(Environment)
                {
                    NUMERO_ = asientomodelo.NUMERO_
                };
                // First pass: nroChequeAnt becomes the highest REGLON_ among non-deleted rows, the
                // base for numbering new lines.
                foreach (DataRow dr in dtDet.Rows)
                {
                    if (dr.RowState != DataRowState.Deleted) 
                    {
                        int numero_ = NNInt16(dr["REGLON_"]);
                        if (numero_ > nroChequeAnt)
                        {
                            nroChequeAnt = numero_;
                        }
                    }
                }
                foreach (DataRow dr in dtDet.Rows)
                {
                    if (dr.RowState != DataRowState.Deleted) 
                    {
                        
                        Det.REGLON_ = NNInt16(dr["REGLON_"]);
                        // Existence is checked with only NUMERO_ and this row's REGLON_ set; the
                        // other fields are assigned afterwards.
                        bool Existe = Det.Validar();
                        Det.CUENTA_ = NNString(dr["CUENTA_"]);
                        Det.CENCOS_ = NNInt16(NNInt16(dr["CENCOS_"]) == 0 ? 1 : dr["CENCOS_"]);
                        Det.MONTO_ = NNDecimal(dr["TOTAL_"]);
                        Det.OBSERV_ = NNString(dr["OBSERV_"]);
                        if (NNBoolean(dr["DEBE_"]))
                        {
                            Det.TIPO_ = "D";
                        }
                        else
                        {
                            Det.TIPO_ = "H";
                        }
                        if (Existe)
                        {
                            if (!Det.Modificar("", ref strErr)) throw new Exception("No se pudo modificar el detalle de asiento modelo: " + strErr);
                        }
                        else
                        {
                            nroChequeAnt = nroChequeAnt + 1;
                            Det.REGLON_ = NNInt16(nroChequeAnt);
                            if (!Det.Agregar(false, ref strErr)) throw new Exception("Error al intentar grabar un detalle de asiento." + strErr);
                        }
                    }
                }

                // Deletions run after the updates and inserts. Each row in the list must not be in
                // Deleted state, or reading REGLON_ throws.
                if (listaDetEliminados != null && listaDetEliminados.Count > 0)
                {
                    foreach (DataRow row in listaDetEliminados)
                    {
                        Det.NUMERO_ = asientomodelo.NUMERO_;
                        Det.REGLON_ = NNInt16(row["REGLON_"]);
                        if (!Det.Eliminar("", false, ref strErr)) throw new Exception("No se pudo eliminar el detalle de asiento de modelo: " + strErr);
                    }
                }
                Environment.DB.FinTransaccion();
                result = true;
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Error al intentar modificar un asiento modelo",ex);
            }
            return result;
        }
        /// <summary>
        /// Removes the ASIXMOVBAN link identified by all four keys and then the header of entry
        /// numAsi; both must validate first. No transaction is opened here, so a caller needing
        /// both deletions to be atomic wraps the call. Returns true or rethrows.
        /// </summary>
        public bool EliminarAsientoConciliacion(int movBan, int asiBan, int reglon, int numAsi)
        {
            string strErr = "";
            bool result;
            try
            {
                ASIXMOVBAN AsiBan = new ASIXMOVBAN(Environment)
                {
                    ASIENT_ = numAsi,
                    MOVBAN_ = NNInt16(movBan),
                    ASIBAN_ = asiBan,
                    REGBAN_ = NNInt16(reglon)
                };
                if (!AsiBan.Validar()) throw new Exception("No existe la vinculación de asiento y movimiento bancario");

                if (!AsiBan.Eliminar("", false, ref strErr))
                    throw new Exception("No pudo eliminar un asiento. " + strErr);

                ASIENTOS Asi = new ASIENTOS(Environment)
                {
                    NUMERO_ = numAsi,
                };
                if (!Asi.Validar()) throw new Exception("No existe el asiento a eliminar");

                if (!Asi.Eliminar("", false, ref strErr))
                    throw new Exception("No se completó la operación. Error al eliminar la cabecera del asiento. " + strErr);
                result = true;
            }
            catch (Exception e)
            {
                throw e;
            }
            return result;
        }

        /// <summary>
        /// Queries MOVASI rows joined to account names, filtered by cp, and returns the table, or
        /// null on any error. Recognised keys are UniNeg_, NroMov_, A, Comprobante, Cuenta_,
        /// Concep_, CenCos_, T, Subcuentas, Anulado, Editado, FECHA_DESDE, FECHA_HASTA and
        /// Adelantado; others are ignored. Three shapes exist: with Adelantado set, only the base
        /// SELECT runs; otherwise A zero gives the filtered list and a nonzero A gives that single
        /// entry.
        /// </summary>
        public DataTable ConsultarAsientos(Dictionary<string, object> cp, bool ContaPresu = false, bool TConta = false, string Exclu_Sucu = "", bool ConSubTipos = false)
        {
            try
            {
                DataTable dt = null;
                int UniNeg_ = 0;
                int NroMov_ = 0;
                int Asiento_ = 0;
                int Comprobante_ = 0;
                string Concep_ = "";
                int CenCos_ = 0;
                int Tipo_ = 0;
                string Cuenta_ = "";
                bool Subcuentas = false;
                bool Anulado = false;
                bool Editado = false;
                bool Adelantado = false;
                string SQLSELECT = "";
                string SQLWHERE = "";

                foreach (var kvp in cp)
                {
                    switch (kvp.Key)
                    {
                        case "UniNeg_":
                            UniNeg_ = NNInt32(kvp.Value);
                            break;
                        case "NroMov_":
                            NroMov_ = NNInt32(kvp.Value);
                            break;
                        case "A":
                            Asiento_ = NNInt32(kvp.Value);
                            break;
                        case "Comprobante":
                            Comprobante_ = NNInt32(kvp.Value);
                            break;
                        case "Cuenta_":
                            Cuenta_ = NNString(kvp.Value);
                            break;
                        case "Concep_":
                            Concep_ = NNString(kvp.Value);
                            break;
                        case "CenCos_":
                            CenCos_ = NNInt32(kvp.Value);
                            break;
                        case "T":
                            Tipo_ = NNInt32(kvp.Value);
                            break;
                        case "Subcuentas":
                            Subcuentas = NNBoolean(kvp.Value);
                            break;
                        case "Anulado":
                            Anulado = NNBoolean(kvp.Value);
                            break;
                        case "Editado":
                            Editado = NNBoolean(kvp.Value);
                            break;
                        // Date bounds are bound as parameters; the other values are converted to
                        // numbers or text and inlined later.
                        case "FECHA_DESDE":
                            Environment.DB.AddParameter("FECHA_DESDE", kvp.Value);
                            break;
                        case "FECHA_HASTA":
                            Environment.DB.AddParameter("FECHA_HASTA", kvp.Value);
                            break;
                        case "Adelantado":
                            Adelantado = NNBoolean(kvp.Value);
                            break;
                    }

                }
                // When neither Anulado nor Editado is requested, both are treated as set, which
                // adds no concept filter. Anulado alone gives CONCEP_ LIKE '(Anulado)%'; Editado
                // alone gives '(Editado)%'.
                if (Anulado == false && Editado == false)
                {
                    Anulado = true;
                    Editado = true;
                    
                }
                string Exclu_Sucu_ = "";
                int cn = 0;
                string listusu = "";
                // Excluded branches come from Exclu_Sucu. At most ten are read, as parameters
                // EXSUC0 to EXSUC9, and any further values are ignored.
                if (!String.IsNullOrEmpty(Trim(Exclu_Sucu)))
                {
                    Exclu_Sucu_ = Trim(Exclu_Sucu);
                    cn = 0;
                    listusu = "";
                    while (!String.IsNullOrEmpty(Exclu_Sucu_) && cn <= 9)
                    {
                        listusu = listusu + " AND M.\"SUCURS_\"<>@EXSUC" + cn.ToString();
                        Environment.DB.AddParameter("EXSUC" + cn.ToString(), ExtractValor(ref Exclu_Sucu_));
                        cn = cn + 1;
                    }
                }

                // Quotes are doubled because the concept and account text are inlined into
                // literals.
                string concepSeguro = (Concep_ ?? "").Replace("'", "''");
                string cuentaSegura = (Cuenta_ ?? "").Replace("'", "''");

                // With ConSubTipos, a LEFT JOIN keeps movements whose account has no chart row,
                // leaving their NOMCUE_ null; otherwise such movements are dropped.
                SQLSELECT = "SELECT " + NNString(IIf(Adelantado, "DISTINCT ", "")) + "M.*, P.\"DESCRI_\" AS NOMCUE_ FROM \"MOVASI\" M " +
                    NNString(IIf(ConSubTipos, "LEFT JOIN", "INNER JOIN")) + " \"PLANCUENTAS\" P ON M.\"EMPRESA_\"=P.\"EMPRESA_\" AND M.\"CUENTA_\"=P.\"CUENTA_\" WHERE 1=1" +
                    NNString(IIf(Adelantado, " ORDER BY M.\"FECHA_\" DESC", ""));

                if (!Adelantado && Asiento_ == 0)
                {
                    // Non-root users see only movements whose ASIDEP_ is a UNINEG number. With
                    // Subcuentas, Cuenta_ 11 matches CUENTA_ = '11' OR LIKE '11%'; without it,
                    // only the exact code matches. Budget movements are excluded unless both
                    // ContaPresu and TConta are true.
                    SQLWHERE = " AND M.\"EMPRESA_\"=M.\"EMPRESA_\"" +
                        NNString(IIf(Environment.Usuario.ESROOT_, "", " AND M.\"ASIDEP_\" IN (SELECT \"NUMERO_\" FROM \"UNINEG\")")) +
                        NNString(IIf(UniNeg_ != 0, " AND M.\"UNINEG_\"=" + UniNeg_.ToString(), "")) +
                        NNString(IIf(NroMov_ != 0, " AND M.\"NROMOV_\"=" + NroMov_.ToString(), "")) +
                        NNString(IIf(!String.IsNullOrEmpty(Concep_), " AND M.\"CONCEP_\" LIKE '%" + concepSeguro + "%'", "")) +
                        NNString(IIf(CenCos_ != 0, " AND M.\"CENCOS_\" IN (" + CenCos_.ToString() + ")", "")) +
                        NNString(IIf(Comprobante_ != 0, " AND M.\"COMPRO_\"=" + Comprobante_.ToString(), "")) +
                        NNString(IIf(!String.IsNullOrEmpty(Cuenta_), " AND (M.\"CUENTA_\"='" + cuentaSegura + "'" + NNString(IIf(Subcuentas, " OR M.\"CUENTA_\" LIKE '" + cuentaSegura + "%')", ")")), "")) +
                        NNString(IIf(Anulado & Editado, "", NNString(IIf(Anulado, " AND M.\"CONCEP_\" LIKE '(Anulado)%'", NNString(IIf(Editado, " AND M.\"CONCEP_\" LIKE '(Editado)%'", "")))))) +
                        NNString(IIf(Tipo_ != 0, " AND M.\"TIPO_\"=" + Tipo_.ToString(), "")) +
                        NNString(IIf(cp.ContainsKey("FECHA_DESDE"), " AND M.\"FECHA_\">=@FECHA_DESDE", "")) +
                        NNString(IIf(cp.ContainsKey("FECHA_HASTA"), " AND M.\"FECHA_\"<=@FECHA_HASTA", "")) +
                        NNString(IIf(!String.IsNullOrEmpty(Trim(Exclu_Sucu)), listusu, "")) +
                        NNString(IIf(ContaPresu & TConta, "", " AND M.\"PRESUP_\"=0")) +
                        " ORDER BY M.\"FECHA_\" DESC";
                }
                else if (!Adelantado)
                {
                    // Looking up one entry by ASINUM_ ignores the other filters; non-root users
                    // are limited to non-budget units.
                    SQLWHERE = " AND M.\"ASINUM_\"=" + Asiento_.ToString() + " " +
                        NNString(IIf(Environment.Usuario.ESROOT_, "", " AND M.\"ASIDEP_\" IN (SELECT \"NUMERO_\" FROM \"UNINEG\" WHERE \"PRESUP_\"=0)")) +
                        NNString(IIf(ContaPresu & TConta, "", " AND M.\"PRESUP_\"=0")) +
                        NNString(IIf(!String.IsNullOrEmpty(Trim(Exclu_Sucu)), listusu, "")) +
                        " ORDER BY M.\"FECHA_\" DESC";
                }

                dt = Environment.Query(SQLSELECT + SQLWHERE);
                return dt;
            }
            catch (Exception)
            {
                return null;
            }
        }
        public DataTable ConsultarAutoAsientos(Dictionary<string, object> cp)
        {
            DataTable dt = new DataTable();
            string SQLWHERE="";
            if (cp != null)
            {
                foreach (string key in cp.Keys)
                {
                    // Keys are inlined as column names, so they must be VXAUTOASIENTOS columns.
                    SQLWHERE = SQLWHERE + " AND " + key + "=@" + key + " ";
                }
            }

            String SQL = "SELECT * FROM VXAUTOASIENTOS WHERE 1=1 " + SQLWHERE + " ORDER BY ORDEN_";
            try
            {
                Environment.DB.ImportParameters(cp);
                dt = Environment.Query(SQL);
            }
            catch (Exception Exc)
            {
                throw new Exception("Error al consultar el autoasiento.", Exc);
            }
            return dt;
        }
        /// <summary>
        /// Returns the lines of entry NumAsi in REGLON_ order with the account name and the cost
        /// center name. The account join is an inner join, so lines whose account is missing from
        /// the chart are left out; the cost center join is a left join, giving null when missing.
        /// Errors are rethrown wrapped.
        /// </summary>
        public DataTable ConsultarDetalleAsiento(int NumAsi)
        {
            try
            {
                string SQL = "SELECT D.REGLON_,D.TIPO_,D.MONTO_, D.CUENTA_,D.CENCOS_,D.OBSERV_,D.TASA_,C.DESCRI_ AS NOMBRE,CC.DESCRI_ AS CENTRO FROM DETASIENTOS AS D " +
                " INNER JOIN PLANCUENTAS AS C ON D.CUENTA_=C.CUENTA_" +
                " LEFT JOIN CENCOS AS CC ON D.CENCOS_=CC.CODIGO_" +
                " WHERE D.NUMERO_ = " + NumAsi.ToString() + " ORDER BY  D.REGLON_";

                return Environment.Query(SQL);
            }
            catch (Exception e)
            {
                throw new Exception("Error al consultar el detalle del asiento.", e);
            }
        }
        public DataTable ConsultarTiposRetencion()
        {
            DataTable dt = new DataTable();
            string SQL = "SELECT * FROM \"VXRETENCIONES\" WHERE \"EMPRESA_\"=@EMPRESA_";
            return Environment.Query(SQL);
        }
        /// <summary>
        /// Totals per business unit, account and side for movements with UNINEG_ uniNeg between the
        /// two dates, ordered by unit; errors are rethrown wrapped.
        /// </summary>
        public DataTable ConsultarCuentasPresupuesto(DateTime fecDsd, DateTime fecHst, int uniNeg)
        {
            DataTable dt = new DataTable();
            try
            {
                string SQL = "SELECT UNI.NUMERO_, UNI.DESCRI_, UNI.CODIGO_, PLA.CUENTA_, PLA.DESCRI_, MAS.TIPO_, Sum(MAS.MONTO_) AS TOTAL_  " +
                " FROM UNINEG UNI  LEFT JOIN MOVASI MAS  ON UNI.NUMERO_ = MAS.ASIDEP_  INNER JOIN PLANCUENTAS PLA " +
                " ON PLA.CUENTA_ = MAS.CUENTA_" +
                " WHERE MAS.FECHA_ BETWEEN @p1 AND @p2  AND MAS.UNINEG_ = @p3 " +
                " GROUP BY  UNI.NUMERO_, UNI.DESCRI_, UNI.CODIGO_, PLA.CUENTA_, PLA.DESCRI_, MAS.TIPO_ " +
                " ORDER BY  UNI.NUMERO_ ";

                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1",fecDsd);
                Environment.DB.AddParameter("p2",fecHst);
                Environment.DB.AddParameter("p3",uniNeg);
                dt = Environment.Query(SQL);
            }
            catch (Exception e)
            {
                throw new Exception("Error al consultar las cuentas del presupuesto", e);
            }
            return dt;
        }
        /// <summary>
        /// Voucher types whose UNINEG_ matches an UNIPRE row; a type that matches several rows
        /// appears once per match.
        /// </summary>
        public DataTable ConsultarTiposComprobante()
        {
            string SQL = @"SELECT C.* FROM ""TIPOCOM"" C INNER JOIN  ""UNIPRE"" UP  ON  C.""UNINEG_"" = UP.""UNIPRE_"" ";
            return Environment.Query(SQL);
        }
        /// <summary>
        /// Returns a template's lines with account and cost-center names, reshaped for editing:
        /// TOTAL_ receives the amount and the side column that held it is set to 1. Example: DEBE_
        /// null and HABER_ 75 give TOTAL_ 75 and HABER_ 1. Errors are rethrown wrapped.
        /// </summary>
        public DataTable ConsultarDetAsientoModelo(int Numero)
        {
            DataTable dt = new DataTable();
            string SQL = "SELECT DETASIENTOSMODELOS.*, PLANCUENTAS.DESCRI_ AS NOMCUE, CENCOS.DESCRI_ AS NOMCEN " +
                " FROM (DETASIENTOSMODELOS LEFT JOIN PLANCUENTAS ON DETASIENTOSMODELOS.EMPRESA_=PLANCUENTAS.EMPRESA_ AND  DETASIENTOSMODELOS.CUENTA_=PLANCUENTAS.CUENTA_) " +
                " LEFT JOIN CENCOS ON DETASIENTOSMODELOS.EMPRESA_=CENCOS.EMPRESA_ AND DETASIENTOSMODELOS.CODIGO_=CENCOS.CODIGO_ " +
                " WHERE DETASIENTOSMODELOS.NUMERO_= @p1 ORDER BY REGLON_";
            try
            {
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("p1", Numero);
                dt = Environment.Query(SQL);
                // A null DEBE_ marks an H line; every other row is treated as D.
                foreach (DataRow dr in dt.Rows)
                {
                    if (dr["DEBE_"] == DBNull.Value)
                    {
                        dr["TOTAL_"] = dr["HABER_"];
                        dr["HABER_"] = 1;
                    }
                    else
                    {
                        dr["TOTAL_"] = dr["DEBE_"];
                        dr["DEBE_"] = 1;
                    }
                }
            }
            catch (Exception exc)
            {
                throw new Exception("Error al obtener el detalle del asiento de modelo", exc);
            }
            return dt;
        }
        /// <summary>
        /// Returns the NROMOV_ linked to entry NumAsi in ASIXCAJA, with the number inlined as text.
        /// Errors are rethrown wrapped.
        /// </summary>
        public long ObtenerNumeroMovimiento(int NumAsi)
        {
            try
            {
                return Environment.DB.GetNumber("SELECT \"NROMOV_\" FROM \"ASIXCAJA\" WHERE \"ASIENT_\"=" + NumAsi);
            }
            catch (Exception ex)
            {
                throw new Exception("Error al obtener el numero de movimiento.", ex);
            }
        }
        /// <summary>
        /// Renumbers the lines of entry NumAsi from 1 to n in descending TIPO_ order, which puts H
        /// lines before D lines because "H" sorts after "D". Returns true; any failure throws a
        /// generic message without the original exception.
        /// </summary>
        public bool ReordenarAsiento(long NumAsi)
        {
            DETASIENTOS det = new DETASIENTOS(Environment);
            DataTable dt = new DataTable();
            int ord = 0;
            bool result;
            try
            {
                string asiStr = "";
                det.Consultar(dt, "NUMERO_=" + NumAsi + "", false, ref asiStr, false, "ORDER BY TIPO_ DESC");

                if (dt.Rows.Count > 0)
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        // The row loads the entity, and the old REGLON_ is kept to target the
                        // update.
                        det.SetProperty(dr);
                        int reglon = det.REGLON_;
                        ord = ord + 1;
                        det.REGLON_ = NNInt16(ord);
                        // Each line is located by its old number and updated to the next position
                        // in this order.
                        if (!det.Modificar("NUMERO_=" + NumAsi + " AND REGLON_=" + reglon))
                        {
                            throw new Exception("Error al intentar modificar el orden de reglón en el detalle");
                        }
                    }
                }
                result = true;
            }
            catch (Exception)
            {
                throw new Exception("Se produjo un error al intentar editar detalles del asiento.");
            }
            return result;
        }
        /// <summary>
        /// Copies entry numAsi into a new entry with every line's side flipped and returns true. It
        /// joins the caller's open transaction or opens its own, and Journal ends holding the new
        /// header. Optional overrides are concep (default "(REVERSION) " plus the old concept),
        /// fecha (default the server date from FechaServer) and tipo (default the old type).
        /// Failures roll back only a transaction opened here and are rethrown wrapped.
        /// </summary>
        public bool ReversarAsiento(int numAsi, string concep = "", DateTime fecha = default, int tipo = 0)
        {
            DETASIENTOS det = new DETASIENTOS(Environment);
            DataTable dt = new DataTable();
            bool inTrans = Environment.DB.HayTransaccionActiva();
            string asiStr = "";
            bool result;
            try
            {
                if (!inTrans)
                {
                    Environment.DB.InicioTransaccion();
                }
                // The original is located through Journal, and Journal is then reused for the
                // copy; its other fields are whatever Validar left on it, apart from those set
                // below.
                Journal.NUMERO_ = numAsi;
                if (!Journal.Validar()) throw new Exception("No pudo encontró el asiento a reversar");
                // The copy gets a new generator number, ASINUM_ equal to that number, and the
                // user's deposit.
                Journal.NUMERO_ = Environment.DB.Gen_ID("ASIENTOS", 1);
                Journal.ASINUM_ = Journal.NUMERO_;
                Journal.ASIDEP_ = Environment.Usuario.DEPOSI_;
                Journal.CONCEP_ = NNString(IIf(String.IsNullOrEmpty(concep), "(REVERSION) " + Journal.CONCEP_, concep));
                // default(DateTime) means no date was passed, so the server date is used.
                Journal.FECHA_ = NNDate(IIf(Object.Equals(fecha, default(DateTime)), Environment.FechaServer(), fecha));
                Journal.TIPO_ = NNInt16(IIf(tipo == 0, Journal.TIPO_, tipo));

                if (!Journal.Agregar(false, ref asiStr)) throw new Exception("Error al inentar reversar el asiento.", new Exception(asiStr));

                // The original lines are read in REGLON_ order and copied in that order, numbered
                // 1 to n.
                det.Consultar(dt, "NUMERO_=" + numAsi + "", false, ref asiStr, false, "ORDER BY REGLON_");
                int ord = 0;
                if (dt.Rows.Count > 0)
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        det.SetProperty(dr);
                        // Each original line must validate before its copy is written.
                        if (!det.Validar())
                        {
                            throw new Exception("No se pudo editar el detalle del asiento.");
                        }
                        else
                        {
                            ord = ord + 1;
                            // D becomes H, and every other value, H included, becomes D. Each
                            // copy's observation is the new concept.
                            det.TIPO_ = NNString(IIf(det.TIPO_ == "D", "H", "D"));
                            det.OBSERV_ = Journal.CONCEP_;
                            det.NUMERO_ = Journal.NUMERO_;
                            det.REGLON_ = NNInt16(ord);
                            if (!det.Agregar(false, ref asiStr))
                                throw new Exception("Error al intentar agregar el detalle.", new Exception(asiStr));
                        }
                    }
                }

                result = true;
                if (!inTrans)
                {
                    Environment.DB.FinTransaccion();
                }
            }
            catch (Exception e)
            {
                if (!inTrans)
                {
                    Environment.DB.RollbackTransaccion();
                }
                throw new Exception("Error al reversar el asiento", e);
            }
            return result;
        }
        public DataTable ConsultarIndices(Dictionary<string, object> filtros)
        {
            string SQL_INI = "SELECT * FROM \"INDICADORES_KPI\" WHERE ";
            string strMinimo = "";
            string strMaximo = "";
            string strMomento = "";
            string strIndica = "";
            try
            {
                foreach (var filtro in filtros.Keys)
                {
                    switch (filtro)
                    {
                        case "@FINI":
                            strMinimo = NNString(filtros["@FINI"]);
                            break;
                        case "@FFIN":
                            strMaximo = NNString(filtros["@FFIN"]);
                            break;
                        case "@FMOM":
                            strMomento = NNString(filtros["@FMOM"]);
                            break;
                        case "@NROKPI":
                            strIndica = NNString(filtros["@NROKPI"]);
                            break;
                        default: continue;
                    }
                }
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("FINI", strMinimo);
                Environment.DB.AddParameter("FFIN", strMaximo);
                Environment.DB.AddParameter("FMOM", strMomento);
                Environment.DB.AddParameter("NROKPI", strIndica);
                var WHERE = "((\"FECHA_\" > @FINI AND  \"FECHA_\" < @FFIN) AND ";
                WHERE += "(\"FECHA_\" = @FMOM AND \"INDICA_\" = @NROKPI)) ";
                return Environment.Query(SQL_INI + WHERE);
            }
            catch (Exception exc)
            {
                throw new Exception("Error al consultar los indices", exc);
            }
        }

        /// <summary>
        /// Builds a trial balance: one row per chart account, with DEBE_, HABER_ and SALDO_ rolled
        /// up from MOVASI totals. Each account's totals are added to its own row and to its four
        /// ancestor rows, found by code prefix. Filters come from cp; any error returns null.
        /// </summary>
        public DataTable ConsultarBalance(Dictionary<string, object> cp)
        {
            try
            {
                string Uninegs = "";
                string Empresas = "";
                string Cuentas = "";
                string UniPre = "";
                DateTime FECHA_DESDE=default;
                DateTime FECHA_HASTA= default;
                string TIPO_BAL = "";
                bool HAndBOfMes = false;
                bool DetCentC = false;
                bool centrosmarcados = false;
                bool cuentasAcumula = false;
                bool Presup = false;
                string CentrosCostos = "";
                bool todo = false;
                // Keys outside the cases below are ignored.
                foreach (var kvp in cp)
                {
                    switch (kvp.Key)
                    {
                        case Lit.UNINEGS:
                            Uninegs = NNString(kvp.Value);
                            break;
                        case Lit.EMPRESAS:
                            Empresas = NNString(kvp.Value);
                            break;
                        case "CUENTAS":
                            Cuentas = NNString(kvp.Value);
                            break;
                        case "UNIPRE":
                            UniPre = NNString(kvp.Value);
                            break;
                        case "FECHA_DESDE":
                            FECHA_DESDE = NNDateTime(kvp.Value);
                            break;
                        case "FECHA_HASTA":
                            FECHA_HASTA = NNDateTime(kvp.Value);
                            break;
                        case "TIPO_BAL":
                            TIPO_BAL = NNString(kvp.Value);
                            break;
                        case "HandBOfMes":
                            HAndBOfMes = NNBoolean(kvp.Value);
                            break;
                        case "CENCOS":
                            DetCentC = NNBoolean(kvp.Value);
                            break;
                        case "MarcaCen":
                            centrosmarcados = NNBoolean(kvp.Value);
                            break;
                        case "PORCU":
                            cuentasAcumula = NNBoolean(kvp.Value);
                            break;
                        case "PRESUP":
                            Presup = NNBoolean(kvp.Value);
                            break;
                        case "CENTROS":
                            CentrosCostos = NNString(kvp.Value);
                            break;
                        case "todo":
                            todo = NNBoolean(kvp.Value);
                            break;
                    }

                }
                string SQL0 = null;
                DataTable dt0 = null;
                // Every chart account gets a zeroed row, so accounts without movements still
                // appear.
                SQL0 = "SELECT CUENTA_,DESCRI_,NIVEL_,USO_,TIPOPA_,ORDEN_,RUBRO_,MARR_,INTER_ " +
                "FROM PLANCUENTAS ORDER BY CUENTA_";
                dt0 = Environment.Query(SQL0);
                DataTable dtBalance = new DataTable();
                dtBalance.Columns.Add("CUENTA_");
                dtBalance.Columns.Add("DESCRI_");
                dtBalance.Columns.Add("DEBE_", Type.GetType("System.Decimal"));
                dtBalance.Columns.Add("HABER_", Type.GetType("System.Decimal"));
                dtBalance.Columns.Add("SALDO_", Type.GetType("System.Decimal"));
                dtBalance.Columns.Add("NIVEL_", Type.GetType("System.Int32"));
                dtBalance.Columns.Add("USO_");
                dtBalance.Columns.Add("TIPOPA_");
                dtBalance.Columns.Add("NUMORD_", Type.GetType("System.Int32"));
                dtBalance.Columns.Add("RUBRO_", Type.GetType("System.Decimal"));
                dtBalance.Columns.Add("MARR_", Type.GetType("System.Decimal"));
                dtBalance.Columns.Add("INTER_", Type.GetType("System.Int32"));
                dtBalance.Columns.Add("SALANT_", Type.GetType("System.Decimal"));
                dtBalance.Columns.Add("VARIAC_", Type.GetType("System.Decimal"));

                foreach (DataRow dr in dt0.Rows)
                {
                    var row = dtBalance.NewRow();
                    row["CUENTA_"] = dr["CUENTA_"];
                    row["DESCRI_"] = dr["DESCRI_"];
                    row["DEBE_"] = 0;
                    row["HABER_"] = 0;
                    row["SALDO_"] = 0;
                    row["NIVEL_"] = dr["NIVEL_"];
                    row["USO_"] = dr["USO_"];
                    row["TIPOPA_"] = dr["TIPOPA_"];
                    row["NUMORD_"] = dr["ORDEN_"];
                    row["RUBRO_"] = dr["RUBRO_"];
                    row["MARR_"] = dr["MARR_"];
                    row["INTER_"] = dr["INTER_"];
                    dtBalance.Rows.Add(row);
                }

                // Budget mode is -2 when both PORCU and PRESUP are set, which drops the PRESUP_
                // filter; 1 for PRESUP alone; 0 otherwise.
                var tipoPresup = NNInt32(IIf((cuentasAcumula & Presup), -2, NNInt32(IIf(Presup,1,0))));
                Environment.DB.ClearAllParameters(); 
                Environment.DB.AddParameter("p1", FECHA_DESDE);
                Environment.DB.AddParameter("p2", FECHA_HASTA);
                Environment.DB.AddParameter("p3", Uninegs);
                Environment.DB.AddParameter("EMPRESA_", Empresas);
                Environment.DB.AddParameter("TIPO_BAL", TIPO_BAL);
                Environment.DB.AddParameter("PARAM_CENTRODECOSTO", tipoPresup);
                Environment.DB.AddParameter("SUCUR_", CentrosCostos);

                // Unit, company, type and cost-center lists become parameter lists through
                // ParametrosLista, and date filters are added only when cp has the key. Non-root
                // users see only units with PRIVADA_ 0. DetCentC switches to a LEFT JOIN but also
                // requires CC.CENCOS_ <> 0.
                string SQL = "SELECT " + NNString(IIf(todo, "DISTINCT ", "")) + "M.CUENTA_, M.TIPO_, SUM(M.MONTO_) AS TOTAL_ " +
                 "FROM MOVASI M INNER JOIN UNINEG UN ON M.ASIDEP_=UN.NUMERO_ " +
                 NNString(IIf(DetCentC, "LEFT JOIN", "INNER JOIN")) +
                 " CENCOS CC ON UN.EMPRESA_=CC.EMPRESA_ AND UN.SUCUR_=CC.CODIGO_ WHERE 1=1" +
                 NNString(IIf(Environment.Usuario.ESROOT_, "", " AND UN.PRIVADA_ = 0")) +
                 NNString(IIf(cp.ContainsKey("FECHA_DESDE"), " AND M.FECHA_ >= @p1", "")) +
                 NNString(IIf(cp.ContainsKey("FECHA_HASTA"), " AND M.FECHA_ <= @p2", "")) +
                 NNString(IIf(!string.IsNullOrEmpty(Uninegs), " AND M.ASIDEP_ IN (" + ParametrosLista("LUNI", Uninegs) + ")", "")) +
                 NNString(IIf(!string.IsNullOrEmpty(Empresas), " AND M.EMPRESA_ IN (" + ParametrosLista("LEMP", Empresas) + ")", "")) +
                 NNString(IIf(!string.IsNullOrEmpty(TIPO_BAL), " AND M.TIPO_ IN (" + ParametrosLista("LTIP", TIPO_BAL) + ")", "")) +
                 NNString(IIf(DetCentC, " AND CC.CENCOS_ <> 0", "")) +
                 NNString(IIf(!string.IsNullOrEmpty(CentrosCostos), " AND CC.NUMCEN_ IN (" + ParametrosLista("LSUC", CentrosCostos) + ")", "")) +
                 NNString(IIf(tipoPresup != -2, " AND UN.PRESUP_ = @PARAM_CENTRODECOSTO", "")) +
                 " GROUP BY M.CUENTA_, M.TIPO_ ORDER BY M.CUENTA_, M.TIPO_";

                // Results are grouped by account and side, so each account contributes at most one
                // D total and one H total.
                DataTable dtMov = Environment.Query(SQL);
                DataView vista = dtBalance.DefaultView;
                string cuenta = null;
                foreach (DataRow r in dtMov.Rows)
                {
                    cuenta = NNString(r["CUENTA_"]);
                    // Account codes are read as levels of 1, 3, 5, 8 and 12 characters. Example:
                    // 123456789012 adds its totals to rows 100000000000, 123000000000,
                    // 123450000000, 123456780000 and 123456789012.
                    string[] filtros =
                    {
                        "CUENTA_ = '" + Left(cuenta, 1) + "00000000000'",
                        "CUENTA_ = '" + Left(cuenta, 3) + "000000000'",
                        "CUENTA_ = '" + Left(cuenta, 5) + "0000000'",
                        "CUENTA_ = '" + Left(cuenta, 8) + "0000'",
                        "CUENTA_ = '" + cuenta + "'"
                    };
                    foreach (string filtroNivel in filtros)
                    {
                        // RowFilter selects the matching chart row; an ancestor code missing from
                        // the chart matches nothing and is skipped.
                        vista.RowFilter = filtroNivel;
                        foreach (DataRowView rw in vista)
                        {
                            if (NNString(r["TIPO_"]) == "D")
                            {
                                rw["DEBE_"] = NNDecimal(rw["DEBE_"]) + NNDecimal(r["TOTAL_"]);
                            }
                            if (NNString(r["TIPO_"]) == "H")
                            {
                                rw["HABER_"] = NNDecimal(rw["HABER_"]) + NNDecimal(r["TOTAL_"]);
                            }
                            // SALDO_ is recomputed as debits minus credits after every addition.
                            rw["SALDO_"] = NNDecimal(rw["DEBE_"]) - NNDecimal(rw["HABER_"]);
                        }
                    }
                }
                return dtBalance;
            }
            catch (Exception)
            {
                return null;
            }
        }
        private string ParametrosLista(string prefijo, string lista)
        {
            string resto = NNString(lista);
            string marcas = "";
            int n = 0;
            while (!string.IsNullOrEmpty(resto))
            {
                Environment.DB.AddParameter(prefijo + n.ToString(), Trim(ExtractValor(ref resto, ",")));
                marcas = marcas + NNString(IIf(n == 0, "", ",")) + "@" + prefijo + n.ToString();
                n = n + 1;
            }
            return marcas;
        }
        /// <summary>
        /// Runs table function LIBRODIARIO, or LIBRODIARIO_OPERACIONES when Operaciones_ is set.
        /// Arguments are inlined in this order: from date, to date, expenses flag, company, branch,
        /// cash register, budget flag, business units, excluded flag. Adds a COPIAS_ column and
        /// returns null on any error.
        /// </summary>
        public DataTable ConsultarLibroDiario(Dictionary<string, object> cp)
        {
            try
            {
                string Uninegs_ = "";
                int Caja_ = 0;
                string Fecha_Desde_ = "";
                string Fecha_Hasta_ = "";
                int Empresa_ = 0;
                int Sucur_ = 0;
                bool Gastos_ = false;
                bool Operaciones_ = false;
                int Copias_ = 0;
                bool Excluidos = false;
                bool SoloSinProyecto = false;
                bool Presup = false;
                bool HandB = false;

                foreach (var kvp in cp)
                {
                    switch (kvp.Key)
                    {
                        case "Uninegs_":
                            Uninegs_ = "'" + NNString(kvp.Value).Replace("'", "''") + "'";
                            break;
                        case "Caja_":
                            Caja_ = NNInt32(kvp.Value);
                            break;
                        case "Fecha_Desde_":
                            // Dates are truncated to the day and written in the sortable "s"
                            // pattern, quoted as SQL literals.
                            Fecha_Desde_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                            break;
                        case "Fecha_Hasta_":
                            Fecha_Hasta_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                            break;
                        case "Empresa_":
                            Empresa_ = NNInt32(kvp.Value);
                            break;
                        case "Sucur_":
                            Sucur_ = NNInt32(kvp.Value);
                            break;
                        case "Gastos_":
                            Gastos_ = NNBoolean(kvp.Value);
                            break;
                        case "Operaciones_":
                            Operaciones_ = NNBoolean(kvp.Value);
                            break;
                        case "Copias_":
                            Copias_ = NNInt32(kvp.Value);
                            break;
                        case "Excluidos_":
                            Excluidos = NNBoolean(kvp.Value);
                            break;
                        case "SoloSinProyecto_":
                            SoloSinProyecto = NNBoolean(kvp.Value);
                            break;
                        case "Presup_":
                            Presup = NNBoolean(kvp.Value);
                            break;
                        case "HandB_":
                            HandB = NNBoolean(kvp.Value);
                            break;
                    }

                }
                string PRESUP_ = null;
                string SINPROY_ = null;
                PRESUP_ = NNString(IIf(Presup, "1", "0"));
                SINPROY_ = NNString(IIf(SoloSinProyecto, "1", "0"));
                // A missing date falls back to a fixed early or late bound, leaving the range open
                // on that side.
                Fecha_Desde_ = NNString(IIf(string.IsNullOrEmpty(Fecha_Desde_), "'1900-01-01'", Fecha_Desde_));
                Fecha_Hasta_ = NNString(IIf(string.IsNullOrEmpty(Fecha_Hasta_), "'2999-12-31'", Fecha_Hasta_));
                // Without Uninegs_, the argument is an unquoted 0.
                if (string.IsNullOrEmpty(Uninegs_))
                {
                    Uninegs_ = "0";
                }
                // COPIAS_ is the requested count minus one. Example: Copias_ 3 gives 2, and a
                // missing key gives -1.
                decimal copias = Copias_ - 1;

                // The budget argument is NULL when both SoloSinProyecto and Presup are set,
                // otherwise 1 or 0 from Presup; HandB makes the SELECT DISTINCT.
                string SQL = "SELECT " + NNString(IIf(HandB, "DISTINCT ", "")) + "*, " + NNString(copias) + " AS COPIAS_ FROM " +
                        NNString(IIf(Operaciones_, "LIBRODIARIO_OPERACIONES", "LIBRODIARIO")) + "(" + Fecha_Desde_ + "," + Fecha_Hasta_ + "," +
                        NNString(IIf(!Gastos_, "0", "1")) + "," + Empresa_.ToString() + "," + Sucur_.ToString() + "," + Caja_.ToString() + "," +
                        NNString(IIf(SoloSinProyecto & Presup, "NULL", PRESUP_)) + "," + Uninegs_ + "," + NNString(IIf(Excluidos, "1", "0")) + ")";
                // Non-root users see only PRIVADO_ 0 rows, but that filter is applied only when
                // HandB is false.
                if (!HandB)
                {
                    SQL = SQL + " WHERE 1=1" + NNString(IIf(Environment.Usuario.ESROOT_, "", " AND \"PRIVADO_\"=0"));
                }

                Environment.DB.ImportParameters(cp);
                return Environment.Query(SQL);
            }
            catch(Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Returns the VAT book for voucher class TipoCom. With DetalleIva_, it returns
        /// REGIVA_DETALLE rows as they come. Otherwise it reads the distinct rates from
        /// REGIVA_ALICUOTAS and the book from REGIVA_LIBRO, then pivots them with
        /// ArmarTablaIVADetallado. Non-root users see only PRIVADO_ 0 rows. Errors are not caught
        /// here.
        /// </summary>
        public DataTable ConsultarIVA(Dictionary<string, object> cp, int TipoCom)
        {
            string Uninegs_ = "";
            bool DetalleIva_ = false;
            string Empresa_ = "";
            string Ordenado_por_ = "";
            string Asilst_ = "";
            bool enc = false;
            String Fecha_Desde_ = "";
            String Fecha_hasta_ = "";
            foreach (var kvp in cp)
            {
                switch (kvp.Key)
                {
                    case "Uninegs_":
                        Uninegs_ = NNString(kvp.Value);
                        break;
                    case "DetalleIva_":
                        DetalleIva_ = NNBoolean(NNString(kvp.Value));
                        break;
                    case "Empresa_":
                        Empresa_ = NNString(kvp.Value);
                        break;
                    case "Ordenado_por_":
                        Ordenado_por_ = NNString(kvp.Value);
                        break;
                    case "Asilst_":
                        Asilst_ = NNString(kvp.Value);
                        break;
                    case "enc":
                        enc = NNBoolean(kvp.Value);
                        break;
                    case "Fecha_Desde_":
                        Fecha_Desde_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                        break;
                    case "Fecha_Hasta_":
                        Fecha_hasta_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                        break;
                }
            }
            string In = "";

            if (!String.IsNullOrEmpty(Asilst_))
            {
                // Quotes are replaced by commas before splitting on commas. Each piece is
                // converted to a number, reformatted with Lit.CEROS and quoted, and the trailing
                // comma is removed, giving the IN list on ASINUM_.
                string[] Ids = Asilst_.Replace("'", ",").Split(',');
                Asilst_ = "";
                foreach (var id in Ids)
                {
                    Asilst_ = Asilst_ + "'" + NNInt32(id).ToString(Lit.CEROS) + "',";
                }
                Asilst_ = Asilst_.Remove(Asilst_.LastIndexOf(","), 1);
                In = "R.\"ASINUM_\" IN (" + Asilst_ + ")";
            }

            // Arguments in order: TipoCom, from date or NULL, to date or NULL, @UNINEGS_,
            // @EMPRESAS_, 1 or 0 from enc, and a final 0.
            string argumentos = TipoCom.ToString() + "," + NNString(IIf(string.IsNullOrEmpty(Fecha_Desde_), "NULL", Fecha_Desde_)) + "," +
                NNString(IIf(string.IsNullOrEmpty(Fecha_hasta_), "NULL", Fecha_hasta_)) + "," + "@UNINEGS_" + "," +
                "@EMPRESAS_" + "," + NNString(IIf(enc, "1", "0")) + "," +
                NNString(IIf(string.IsNullOrEmpty(Ordenado_por_), "0", "0"));

            // Clears and rebinds UNINEGS_ and EMPRESAS_, using 0 for missing values. It is called
            // before each Query so every statement starts from exactly these two parameters.
            void CargarParametrosIVA()
            {
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("UNINEGS_", NNString(IIf(string.IsNullOrEmpty(Uninegs_), "0", Uninegs_)));
                Environment.DB.AddParameter("EMPRESAS_", NNString(IIf(string.IsNullOrEmpty(Empresa_), "0", Empresa_)));
            }

            if (DetalleIva_)
            {
                String sql = "SELECT * FROM REGIVA_DETALLE(" + argumentos + ") R WHERE 1=1" +
                    NNString(IIf(!string.IsNullOrEmpty(Asilst_), " AND " + In, "")) +
                    NNString(IIf(Environment.Usuario.ESROOT_, "", " AND \"PRIVADO_\"=0")) + " ORDER BY R.\"FECHA_\"";
                CargarParametrosIVA();
                return Environment.Query(sql);
            }
            else
            {
                String sql = "SELECT DISTINCT R.\"ALIINS_\" FROM REGIVA_ALICUOTAS(" + argumentos + ") R ORDER BY R.\"ALIINS_\"";
                CargarParametrosIVA();
                var Dt1 = Environment.Query(sql);

                sql = "SELECT * FROM REGIVA_LIBRO(" + argumentos + ") R WHERE 1=1" +
                    NNString(IIf(!string.IsNullOrEmpty(Asilst_), " AND " + In, "")) +
                    NNString(IIf(Environment.Usuario.ESROOT_, "", " AND \"PRIVADO_\"=0")) + " ORDER BY R.\"FECHA_\"";
                CargarParametrosIVA();
                var Dt2 = Environment.Query(sql);

                // The rates read first become the pivot columns for the book rows.
                return ArmarTablaIVADetallado(Dt1, Dt2);
            }

        }
        /// <summary>
        /// Builds a VAT summary DataSet. DATOS has, per rate, one labelled row for each entry of
        /// sufijos, holding per-voucher-type amounts as N2 text, followed by a TOTALES row;
        /// ENCABEZADO holds the date range, voucher-type name and user name. When sumarizado is
        /// false the query runs twice, split by the account's CUECOM_ flag, with row labels
        /// prefixed by account kind. Errors are rethrown wrapped.
        /// </summary>
        public DataSet ConsultarResumenIVA(Dictionary<string, object> cp, bool sumarizado = true)
        {
            DataSet dts = new DataSet();
            DataTable dt = new DataTable();
            DataTable dtPied = new DataTable();
            DataTable dtTmp = new DataTable();
            int TipoCom_ = 0;
            int Uninegs_ = 0;
            int Empresa_ = 0;
            string Fecha_Desde_ = "";
            string Fecha_Hasta_ = "";
            string lstCenCos_ = "";
            bool enc = false;
            bool ver_detalle = false;
            foreach (var kvp in cp)
            {
                switch (kvp.Key)
                {
                    case "TipoCom_":
                        TipoCom_ = NNInt32(kvp.Value);
                        break;
                    case "Uninegs_":
                        Uninegs_ = NNInt32(kvp.Value);
                        break;
                    case "Empresa_":
                        Empresa_ = NNInt32(kvp.Value);
                        break;
                    case "enc":
                        enc = NNBoolean(kvp.Value);
                        break;
                    case "CenCos_":
                        // The cost-center list is taken as given.
                        lstCenCos_ = NNString(kvp.Value);
                        break;
                    case "Fecha_Desde_":
                        Fecha_Desde_ = NNDateTime(kvp.Value).Date.ToString("s");
                        break;
                    case "Fecha_Hasta_":
                        Fecha_Hasta_ = NNDateTime(kvp.Value).Date.ToString("s");
                        break;
                    case "todo":
                        ver_detalle = NNBoolean(kvp.Value);
                        TipoCom_ = 1;
                        Fecha_Desde_ = new DateTime(Now().Year, 1, 1).Date.ToString("s");
                        Fecha_Hasta_ = Now().Date.ToString("s");
                        break;
                }
            }

            // Maps a voucher TIPO_ to its amount column. Together with the header labels, type 1
            // lands under Facturas, 3 under Notas de crédito, 4 under Notas de débito, 5 under
            // Recibos, 6 under Tickets, 7 under Liquidaciones, and anything else, 2 included,
            // under Otros.
            string ColumnaPorTipo(int tipoCom)
            {
                switch (tipoCom)
                {
                    case 1: return "DET105";
                    case 4: return "DET105N";
                    case 3: return "DET21";
                    case 5: return "DET21N";
                    case 6: return "DET105NG";
                    case 7: return "DET21NG";
                    default: return "DET10.5";
                }
            }

            try
            {
                dt = new DataTable();
                // Every column is text with default IVA, so cells never filled keep that text.
                dt.Columns.Add("DESCRI_", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET105", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET21", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET105N", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET21N", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET105NG", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET21NG", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("DET10.5", Type.GetType("System.String")).DefaultValue = "IVA";
                dt.Columns.Add("TOTAL_", Type.GetType("System.String")).DefaultValue = "IVA";
                string[] sufijos = { "% - Comprobantes", "% - Neto", "% - IVA", "% - Percepciones", "% - Retenciones", "% - Total", "% - " };
                string[] columnasTipo = { "DET105", "DET21", "DET105N", "DET21N", "DET105NG", "DET21NG", "DET10.5" };
                // One pass for the summarized view; two passes for commercial and non-commercial
                // accounts.
                int i = NNInt32(IIf(sumarizado, 1, 2));
                for (int x = 1; x <= i; x++)
                {
                    string Prefijo = NNString(IIf(sumarizado, "", NNString(IIf(x == 1, "Cuentas no comerciales - ", "Cuentas comerciales - "))));
                    Environment.DB.ClearAllParameters();
                    // ParametrosLista runs while the string is built, after ClearAllParameters, so
                    // its LCEN parameters survive to the Query. @ENC 0 keeps every rate; @ENC 1
                    // drops rate 0.
                    string sql = "SELECT " + NNString(IIf(ver_detalle, "DISTINCT ", "")) +
                        "RI.\"ALIINS_\", TC.\"TIPO_\", SUM(RI.\"BASIMP_\") AS NETO_, SUM(RI.\"IMPIVA_\") AS IVA_, SUM(RI.\"PERCEP_\") AS PERCEP_, SUM(RI.\"RETENI_\") AS RETENI_, SUM(RI.\"BRUTO_\") AS TOTAL_ " +
                        "FROM (\"REGIVA\" RI INNER JOIN \"TIPOCOM\" TC ON RI.\"EMPRESA_\" = TC.\"EMPRESA_\" AND RI.\"COMPRO_\" = TC.\"NUMERO_\") " +
                        "INNER JOIN \"PLANCUENTAS\" PC ON PC.\"EMPRESA_\" = TC.\"EMPRESA_\" AND PC.\"CUENTA_\" = RI.\"CTA_\" " +
                        "WHERE TC.\"EMPRESA_\" = @EMPRESA_ AND TC.\"CLASE_\" = @TipoCom_ AND RI.\"UNINEG_\" = @p3 AND RI.\"FECHA_\" BETWEEN @p1 AND @p2 " +
                        "AND (@ENC = 0 OR RI.\"ALIINS_\" <> 0)" + NNString(IIf(string.IsNullOrEmpty(lstCenCos_), "", " AND RI.\"CENCOS_\" IN (" + ParametrosLista("LCEN", lstCenCos_) + ")")) +
                        NNString(IIf(!sumarizado, " AND " + NNString(IIf(x == 1, "PC.\"CUECOM_\" = 0", "PC.\"CUECOM_\" = 1")), "")) +
                        " GROUP BY RI.\"ALIINS_\", TC.\"TIPO_\" ORDER BY RI.\"ALIINS_\"";
                    Environment.DB.AddParameter("TipoCom_", TipoCom_);
                    Environment.DB.AddParameter("p1", Fecha_Desde_);
                    Environment.DB.AddParameter("p2", Fecha_Hasta_);
                    Environment.DB.AddParameter("p3", Uninegs_);
                    Environment.DB.AddParameter("EMPRESA_", Empresa_);
                    Environment.DB.AddParameter("ENC", enc);
                    Environment.DB.AddParameter("CENCOS", lstCenCos_);
                    dtTmp = Environment.Query(sql);

                    if (dtTmp.Rows.Count > 0)
                    {
                        // Starting from -1 makes the first rate always create its rows. Because
                        // results are ordered by rate, each rate creates its block once.
                        decimal alicuota = -1;
                        DataRow dr = null;
                        foreach (DataRow drArg in dtTmp.Rows)
                        {
                            if (alicuota != NNDecimal(drArg["ALIINS_"]))
                            {
                                alicuota = NNDecimal(drArg["ALIINS_"]);
                                foreach (string sufijo in sufijos)
                                {
                                    dr = dt.NewRow();
                                    dr["DESCRI_"] = Prefijo + NNString(alicuota) + sufijo;
                                    dt.Rows.Add(dr);
                                }
                            }
                        }

                        Dictionary<string, decimal> totales = new Dictionary<string, decimal>();
                        foreach (string columna in columnasTipo)
                        {
                            totales[columna] = 0;
                        }
                        decimal sumNeto = 0;
                        decimal sumIva = 0;
                        decimal sumPercep = 0;
                        decimal sumReten = 0;
                        decimal sumTotal = 0;
                        // The per-rate running sums reset whenever the rate changes, and the
                        // TOTAL_ cell of each row shows the running sum across types. Example:
                        // rate 21 with type 1 neto 1000 and type 3 neto 200 puts 1000 under
                        // DET105, 200 under DET21 and 1200 in the TOTAL_ of the Neto row, all
                        // formatted N2.
                        alicuota = 0;
                        foreach (DataRow drArg in dtTmp.Rows)
                        {
                            if (alicuota != NNDecimal(drArg["ALIINS_"]))
                            {
                                alicuota = NNDecimal(drArg["ALIINS_"]);
                                sumNeto = 0;
                                sumIva = 0;
                                sumPercep = 0;
                                sumReten = 0;
                                sumTotal = 0;
                            }
                            // The row label here comes from alicuota.ToString(), while the rows
                            // were created with NNString(alicuota). Both must give the same text,
                            // or Select returns nothing and indexing [0] throws.
                            string filtroFila = "DESCRI_ = '" + Prefijo + alicuota.ToString();
                            string columnaTipo = ColumnaPorTipo(NNInt32(drArg["TIPO_"]));

                            // The Comprobantes row of each rate is relabelled with the column
                            // captions on every result row.
                            dr = dt.Select(filtroFila + "% - Comprobantes'")[0];
                            dr["DET105"] = "Facturas";
                            dr["DET21"] = "Notas de crédito";
                            dr["DET105N"] = "Notas de débito";
                            dr["DET21N"] = "Recibos";
                            dr["DET105NG"] = "Tickets";
                            dr["DET21NG"] = "Liquidaciones";
                            dr["DET10.5"] = "Otros";
                            dr["TOTAL_"] = "Total";

                            decimal neto = NNDecimal(drArg["NETO_"]);
                            sumNeto += neto;
                            dr = dt.Select(filtroFila + "% - Neto'")[0];
                            dr["TOTAL_"] = sumNeto.ToString("N2");
                            dr[columnaTipo] = neto.ToString("N2");
                            // Column totals add the Neto, IVA, Percepciones and Retenciones
                            // amounts; the Total amounts are not added to totales, so the TOTALES
                            // row sums those four per column.
                            totales[columnaTipo] += neto;

                            decimal iva = NNDecimal(drArg["IVA_"]);
                            sumIva += iva;
                            dr = dt.Select(filtroFila + "% - IVA'")[0];
                            dr["TOTAL_"] = sumIva.ToString("N2");
                            dr[columnaTipo] = iva.ToString("N2");
                            totales[columnaTipo] += iva;

                            decimal percep = NNDecimal(drArg["PERCEP_"]);
                            sumPercep += percep;
                            dr = dt.Select(filtroFila + "% - Percepciones'")[0];
                            dr["TOTAL_"] = sumPercep.ToString("N2");
                            dr[columnaTipo] = percep.ToString("N2");
                            totales[columnaTipo] += percep;

                            decimal reten = NNDecimal(drArg["RETENI_"]);
                            sumReten += reten;
                            dr = dt.Select(filtroFila + "% - Retenciones'")[0];
                            dr["TOTAL_"] = sumReten.ToString("N2");
                            dr[columnaTipo] = reten.ToString("N2");
                            totales[columnaTipo] += reten;

                            decimal total = NNDecimal(drArg["TOTAL_"]);
                            sumTotal += total;
                            dr = dt.Select(filtroFila + "% - Total'")[0];
                            dr["TOTAL_"] = sumTotal.ToString("N2");
                            dr[columnaTipo] = total.ToString("N2");
                        }
                        // One TOTALES row per pass, placed after that pass's rate blocks, and
                        // added only when the pass returned rows.
                        dr = dt.NewRow();
                        dr["DESCRI_"] = "TOTALES";
                        decimal totalGeneral = 0;
                        foreach (string columna in columnasTipo)
                        {
                            dr[columna] = totales[columna].ToString("N2");
                            totalGeneral += totales[columna];
                        }
                        dr["TOTAL_"] = totalGeneral.ToString("N2");
                        dt.Rows.Add(dr);
                    }
                }
                // Single header row: the date strings, the name loaded for TipoCom_ and the user
                // name.
                dtPied.Columns.Add("Fecha_Desde_");
                dtPied.Columns.Add("Fecha_Hasta_");
                dtPied.Columns.Add("COMPROU_");
                dtPied.Columns.Add("RAZONU_");
                TIPOCOM CO = new TIPOCOM(Environment)
                {
                    NUMERO_ = NNInt16(TipoCom_)
                };
                CO.Validar();
                DataRow dr1 = dtPied.NewRow();
                dr1["Fecha_Desde_"] = Fecha_Desde_;
                dr1["Fecha_Hasta_"] = Fecha_Hasta_;
                dr1["COMPROU_"] = CO.NOMBRE_;
                dr1["RAZONU_"] = Environment.Usuario.NOMBRE_;
                dtPied.Rows.Add(dr1);
            }
            catch (Exception e)
            {
                throw new Exception("Error al consultar el resumen del IVA", e);
            }
            // Table names are fixed, so callers address the tables as DATOS and ENCABEZADO.
            dt.TableName = "DATOS";
            dtPied.TableName = "ENCABEZADO";
            dts.Tables.Add(dt);
            dts.Tables.Add(dtPied);
            return dts;
        }

        public DataTable ConsultarPercepciones(Dictionary<string, object> cp, int tipo = 0)
        {
            DataTable dt = new DataTable();
            string Uninegs_ = "";
            string CP_ = "";
            string lstCenCos_ = "";
            bool CertOnly = false;
            string Fecha_Desde_ = "";
            string Fecha_Hasta_ = "";
            bool PercepIIBB = false;
            bool PercepIVA = false;
            bool PercepGanancias = false;
            bool todo = false;
            short Sucur_ = 0;
            try
            {
                foreach (var kvp in cp)
                {
                    switch (kvp.Key)
                    {
                        case "Uninegs_":
                            Uninegs_ = "'" + NNString(kvp.Value).Replace("'", "''") + "'";
                            break;
                        case "Cod_Provi_":
                            // The province code is upper-cased and quote-doubled because it is
                            // inlined and compared against UPPER(P.PROVIN_).
                            CP_ = NNString(kvp.Value).ToUpper().Replace("'", "''");
                            break;
                        case "Fecha_Desde_":
                            Fecha_Desde_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                            break;
                        case "CenCos_":
                            lstCenCos_ = NNString(kvp.Value);
                            break;
                        case "CertOnly_":
                            CertOnly = NNBoolean(kvp.Value);
                            break;
                        case "IIBB_":
                            PercepIIBB = NNBoolean(kvp.Value);
                            break;
                        case "IVA_":
                            PercepIVA = NNBoolean(kvp.Value);
                            break;
                        case "Ganancias_":
                            PercepGanancias = NNBoolean(kvp.Value);
                            break;
                        case "Fecha_Hasta_":
                            Fecha_Hasta_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                            break;
                        case "todo":
                            todo = NNBoolean(kvp.Value);
                            break;
                        case "Sucur_":
                            Sucur_ = NNInt16(kvp.Value);
                            break;
                    }
                }
                string strSQL = "";
                string strCert = "";

                strSQL = "SELECT " + NNString(IIf(todo, "DISTINCT ", "")) + "P.*, ";
                // With Sucur_, the label is the branch name from a SUCUR join restricted to that
                // branch; otherwise it is a constant, Provincia (code) or Todas las provincias.
                if (Sucur_ > 0)
                {
                    strSQL += "S.\"DESCRI_\" AS SUCURSAL_ ";
                }
                else
                {
                    strSQL = strSQL + "'" + NNString(IIf(!String.IsNullOrEmpty(CP_), "Provincia (" + CP_ + ")", "Todas las provincias")) + "' AS SUCURSAL_ ";
                }
                strSQL += "FROM \"PERCEP\" P INNER JOIN \"UNINEG\" UN ON P.\"UNINEG_\" = UN.\"NUMERO_\" ";
                if (Sucur_ > 0)
                {
                    strSQL = strSQL + "INNER JOIN \"SUCUR\" S ON P.\"EMPRESA_\" = S.\"EMPRESA_\" AND P.\"SUCUR_\" = S.\"NUMERO_\" AND S.\"NUMERO_\" = " + Sucur_.ToString() + " ";
                }
                strSQL = strSQL + "WHERE 1=1" + NNString(IIf(tipo == 0, "", " AND P.\"TIPO_\" = " + tipo.ToString())) + " AND P.\"ANULADO_\" = 0" +
                    NNString(IIf(Environment.Usuario.ESROOT_, "", " AND UN.\"PRESUP_\" = 0")) +
                    NNString(IIf(string.IsNullOrEmpty(Fecha_Desde_), "", " AND P.\"FECHA_\" >= " + Fecha_Desde_)) +
                    NNString(IIf(string.IsNullOrEmpty(Fecha_Hasta_), "", " AND P.\"FECHA_\" <= " + Fecha_Hasta_)) +
                    NNString(IIf(!string.IsNullOrEmpty(CP_), " AND UPPER(P.\"PROVIN_\") = '" + CP_ + "'", ""));
                // Kinds map to TIPO_ values: IIBB_ 1, IVA_ 2, Ganancias_ 3. Example: IIBB_ and
                // Ganancias_ build IN (1,3, and removing from the last comma and adding ) gives IN
                // (1,3).
                if (PercepIIBB | PercepIVA | PercepGanancias)
                {
                    strSQL = strSQL + " AND P.\"TIPO_\" IN (" + NNString(IIf(PercepIIBB, "1,", "")) + NNString(IIf(PercepIVA, "2,", "")) + NNString(IIf(PercepGanancias, "3,", ""));
                    strSQL = strSQL.Remove(strSQL.LastIndexOf(",")) + ")";
                }
                if (!todo)
                {
                    strSQL = strSQL + " AND P.\"NUMERO_\" <> 0" +
                        NNString(IIf(string.IsNullOrEmpty(Uninegs_), "", " AND P.\"UNINEG_\" = " + Uninegs_)) +
                        NNString(IIf(string.IsNullOrEmpty(lstCenCos_), "", " AND P.\"NUMDIV_\" = @NUMDIV_")) +
                        NNString(IIf(string.IsNullOrEmpty(Fecha_Desde_), "", " AND P.\"FCEMI_\" >= " + Fecha_Desde_)) +
                        NNString(IIf(string.IsNullOrEmpty(Fecha_Hasta_), "", " AND P.\"FCEMI_\" <= " + Fecha_Hasta_)) +
                        NNString(IIf(!string.IsNullOrEmpty(CP_), " AND UPPER(P.\"PROVIN_\") = '" + CP_ + "'", ""));
                }
                // CertOnly keeps only rows with a certificate number and repeats the budget, date
                // and province filters.
                if (CertOnly)
                {
                    strCert = " AND P.\"NROCER_\" > 0" + NNString(IIf(Environment.Usuario.ESROOT_, "", " AND UN.\"PRESUP_\" = 0")) +
                        NNString(IIf(string.IsNullOrEmpty(Fecha_Desde_), "", " AND P.\"FECHA_\" >= " + Fecha_Desde_)) +
                        NNString(IIf(string.IsNullOrEmpty(Fecha_Hasta_), "", " AND P.\"FECHA_\" <= " + Fecha_Hasta_)) +
                        NNString(IIf(!string.IsNullOrEmpty(CP_), " AND UPPER(P.\"PROVIN_\") = '" + CP_ + "'", ""));
                }
                strSQL = strSQL + strCert + " ORDER BY P.\"FECHA_\"";
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("NUMDIV_", lstCenCos_);
                dt = Environment.Query(strSQL);

            }
            catch (Exception e)
            {
                throw new Exception("Error al consultar las percepciones", e);
            }
            return dt;
        }

        public DataTable ConsultarRetenciones(Dictionary<string, object> cp)
        {
            var Empresa_ = -1;
            var Compro_ = "";
            var Cuenta_ = -1;
            var CertOnly_ = false;
            String Fecha_Desde_ = "";
            String Fecha_hasta_ = "";
            var todo = false;
            foreach (var kvp in cp)
            {
                switch (kvp.Key)
                {
                    case "Empresa_":
                        Empresa_ = NNInt32(kvp.Value);
                        break;
                    case "COMPRO_":
                        // The voucher code is quote-doubled and quoted because it is inlined.
                        Compro_ = "'" + NNString(kvp.Value).Replace("'", "''") + "'";
                        break;
                    case "CUENTA_":
                        Cuenta_ = NNInt32(kvp.Value);
                        break;
                    case "CertOnly_":
                        CertOnly_ = NNBoolean(kvp.Value);
                        break;
                    case "Fecha_Desde_":
                        Fecha_Desde_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                        break;
                    case "Fecha_Hasta_":
                        Fecha_hasta_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                        break;
                    case "todo":
                        todo = NNBoolean(kvp.Value);
                        break;
                }


            }
            string strFuncion = NNString(IIf(Empresa_ == 8, "RETENCIONES_CERT", "RETENCIONES_CERT"));
            string SQL;
            if (CertOnly_ | todo)
            {
                SQL = "SELECT " + NNString(IIf(todo, "DISTINCT ", "")) + "* FROM " + strFuncion + "(" + NNString(IIf(Empresa_ != -1, Empresa_, "NULL")) + "," +
                    NNString(IIf(!string.IsNullOrEmpty(Compro_), Compro_ + ",", "NULL,")) +
                    NNString(IIf(Cuenta_ != -1, Cuenta_.ToString() + ",", "0,")) +
                    NNString(IIf(!string.IsNullOrEmpty(Fecha_Desde_), Fecha_Desde_ + ",", "NULL,")) +
                    NNString(IIf(!string.IsNullOrEmpty(Fecha_hasta_), Fecha_hasta_ + ")", "NULL)")) + " ORDER BY \"FECHA_\"";
            }
            else
            {
                SQL = "SELECT * FROM RETENCIONES(" + NNString(IIf(Empresa_ == -1, "NULL", Empresa_)) + "," + NNString(IIf(string.IsNullOrEmpty(Compro_), "NULL", Compro_)) + "," +
                    NNString(IIf(Cuenta_ == -1, "0", Cuenta_)) + "," + NNString(IIf(string.IsNullOrEmpty(Fecha_Desde_), "NULL", Fecha_Desde_)) + "," +
                    NNString(IIf(string.IsNullOrEmpty(Fecha_hasta_), "NULL", Fecha_hasta_)) + ") ORDER BY \"NUMERO_\"";
            }
            return Environment.Query(SQL);
        }
        /// <summary>
        /// Queries ledger table functions: MAYORES_AGRUPADO, or its _COMP form when Comparativo,
        /// when Agrupa is set or CenCextC is given; otherwise MAYORES or MAYORES_COMP. The account
        /// code becomes a prefix pattern, dates default to an early bound and to now, and non-root
        /// users see only PRIVADO_ 0 rows. Errors are rethrown wrapped.
        /// </summary>
        public DataTable ConsultarMayoresContables(Dictionary<string, object> cp, bool Agrupa, string Exclu_Sucu)
        {
            string Cuentas_ = "";
            string Sucur_ = "";
            string UnidadesNegocio = "";
            int CenCos_ = 0;
            string CenCextC = "";
            string descCC = "";
            bool Comparativo = false;
            string Fecha_desde_ = "";
            string Fecha_hasta_ = "";
            int uninegs = 1;
            int PresupTipo = 0;
            bool Excluidos = false;
            int cn = 0;
            string listusu = "";
            DataTable dt;
            try
            {
                // Several keys have aliases, such as Cuentas_ and CUENTA_, or DESDE_ and
                // Fecha_desde_; when both are present, the one enumerated last wins.
                foreach (var kvp in cp)
                {
                    switch (kvp.Key)
                    {
                        case "Cuentas_":
                        case "CUENTA_":
                            Cuentas_ = NNString(kvp.Value);
                            break;
                        case "Sucur_":
                        case "SUCURSAL_":
                            Sucur_ = NNString(kvp.Value);
                            break;
                        case "Uninegs_":
                            // An empty business-unit value becomes 0.
                            UnidadesNegocio = NNString(IIf(string.IsNullOrEmpty(NNString(kvp.Value)), "0", kvp.Value));
                            break;
                        case "CenCos_":
                        case "CENTRO_COSTO_":
                            CenCos_ = NNInt32(kvp.Value);
                            break;
                        case "CenCextC":
                            CenCextC = NNString(kvp.Value);
                            break;
                        case "descCC":
                            descCC = NNString(kvp.Value);
                            break;
                        case "Comparativo_":
                            Comparativo = NNBoolean(kvp.Value);
                            break;
                        case "Fecha_desde_":
                        case "DESDE_":
                            Fecha_desde_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                            break;
                        case "Fecha_hasta_":
                        case "HASTA_":
                            Fecha_hasta_ = "'" + NNDateTime(kvp.Value).Date.ToString("s") + "'";
                            break;
                        case "uninegs":
                            uninegs = NNInt16(kvp.Value);
                            break;
                        case "PresupTipo":
                            PresupTipo = NNInt16(kvp.Value);
                            break;
                        case "Excluidos_":
                            Excluidos = NNBoolean(kvp.Value);
                            break;
                    }
                }
                Environment.DB.ClearAllParameters();
                // Up to ten excluded branches become EXSUC0 to EXSUC9, bound after the clear so
                // they reach the query.
                if (!string.IsNullOrEmpty(Trim(Exclu_Sucu)))
                {
                    string Exclu_Sucu_ = Trim(Exclu_Sucu);
                    while (!string.IsNullOrEmpty(Exclu_Sucu_) && cn <= 9)
                    {
                        listusu = listusu + " AND M.\"SUCUR_\"<>@EXSUC" + cn.ToString();
                        Environment.DB.AddParameter("EXSUC" + cn.ToString(), ExtractValor(ref Exclu_Sucu_));
                        cn = cn + 1;
                    }
                }

                string sql = null;
                string funcion = "";
                if (Agrupa || !string.IsNullOrEmpty(CenCextC))
                {
                    if (Comparativo)
                    {
                        funcion = "MAYORES_AGRUPADO_COMP";
                    }
                    else
                    {
                        funcion = "MAYORES_AGRUPADO";
                    }
                }
                else
                {
                    if (Comparativo)
                    {
                        funcion = "MAYORES_COMP";
                    }
                    else
                    {
                        funcion = "MAYORES";
                    }
                }
                // A code ending in Lit.CEROS is cut back through its zero groups and given a
                // trailing %; any other code is used exactly. Example: a 12-character code whose
                // last four characters equal Lit.CEROS, with characters 6 to 8 equal to 000, 4 to
                // 5 equal to 00 and 2 to 3 equal to 00, becomes its first character plus %.
                string cuentaBase = Cuentas_;
                string terminacion = Right(Cuentas_, 4);
                if (terminacion == Lit.CEROS)
                {
                    cuentaBase = Mid(cuentaBase, 1, Len(cuentaBase) - 4);
                    terminacion = Right(cuentaBase, 3);
                    if (terminacion == "000")
                    {
                        cuentaBase = Mid(cuentaBase, 1, Len(cuentaBase) - 3);
                        terminacion = Right(cuentaBase, 2);
                        if (terminacion == "00")
                        {
                            cuentaBase = Mid(cuentaBase, 1, Len(cuentaBase) - 2);
                            terminacion = Right(cuentaBase, 2);
                            if (terminacion == "00")
                            {
                                cuentaBase = Mid(cuentaBase, 1, Len(cuentaBase) - 2);
                            }
                        }
                    }
                    cuentaBase += "%";
                }
                // With CenCextC, every account matches.
                if (!string.IsNullOrEmpty(CenCextC))
                {
                    cuentaBase = "%";
                }

                Environment.DB.AddParameter("UNINEGS_", NNString(IIf(string.IsNullOrEmpty(UnidadesNegocio), "0", UnidadesNegocio)));
                Environment.DB.AddParameter("SUCUR_", NNString(IIf(string.IsNullOrEmpty(Sucur_), "0", Sucur_)));
                // Arguments after the account: from date, to date, @UNINEGS_, @SUCUR_, the budget
                // type (NULL when uninegs and PresupTipo are both 1), and the cost center or 0.
                // These are followed by CenCextC and descCC quoted, or by two empty strings when
                // Agrupa is set, or by nothing. The closing parenthesis and the M alias are part
                // of this text.
                string argumentos = NNString(IIf(string.IsNullOrEmpty(Fecha_desde_), "'1900-01-01'", Fecha_desde_)) + "," +
                    NNString(IIf(string.IsNullOrEmpty(Fecha_hasta_), "'" + NNDateTime(DateTime.Now).ToString("s") + "'", Fecha_hasta_)) + "," +
                    "@UNINEGS_" + "," +
                    "@SUCUR_" + "," +
                    NNString(IIf(uninegs == 1 && PresupTipo == 1, "NULL", PresupTipo)) + "," +
                    NNString(IIf(CenCos_ == 0, "0", CenCos_)) +
                    NNString(IIf(!string.IsNullOrEmpty(CenCextC), ",'" + CenCextC.Replace("'", "''") + "','" + descCC.Replace("'", "''") + "'", NNString(IIf(Agrupa, ",'',''", "")))) +
                    ") M WHERE 1=1" +
                    NNString(IIf(Environment.Usuario.ESROOT_, "", " AND M.\"PRIVADO_\"=0"));

                // Only this path appends the excluded-branch filters; the Excluidos path adds
                // DISTINCT and date ordering instead.
                if (!Excluidos)
                {
                    sql = "SELECT * FROM " + funcion + "(" + NNString(IIf(!string.IsNullOrEmpty(cuentaBase), "'" + cuentaBase.Replace("'", "''") + "'", "NULL")) + "," + argumentos +
                        NNString(IIf(!string.IsNullOrEmpty(Trim(Exclu_Sucu)), listusu, ""));
                }
                else
                {
                    sql = "SELECT DISTINCT * FROM " + funcion + "('" + cuentaBase.Replace("'", "''") + "'," + argumentos + " ORDER BY M.\"FECHA_\"";
                }
                dt = Environment.Query(sql);
            }
            catch (Exception e)
            {
                throw new Exception("Error al consultar los mayores contables", e);
            }
            return dt;
        }
        /// <summary>
        /// Pivots the VAT book into fixed columns, then three decimal columns per rate (DETr, DETNr
        /// and DETNGr), then amount, date and flag columns. Each book row copies its fields, and a
        /// perception or retention whose rate matches a rate column fills those three cells.
        /// TOT_RET_ and TOT_PER_ are per-row sums of what matched.
        /// </summary>
        private DataTable ArmarTablaIVADetallado(DataTable dtAlicuota, DataTable dtDetalleIva)
        {
            DataTable Dt = new DataTable();
            Dt.Columns.Add("ASIENT_");
            Dt.Columns.Add("FECHA_", Type.GetType("System.String"));
            Dt.Columns.Add("COMPRO_");
            Dt.Columns.Add("NUMCUE_");
            Dt.Columns.Add("NOMCUE_");
            Dt.Columns.Add("CUIT_");

            decimal RET;
            decimal PER;

            foreach (DataRow dr in dtAlicuota.Rows)
            {
                // The column suffix is the rate formatted 0.# with commas removed. Example: 21
                // gives DET21; 10.5 gives DET10.5 where the decimal separator is a point and
                // DET105 where it is a comma, since ToString uses the current culture.
                Dt.Columns.Add("DET" + NNDecimal(dr["ALIINS_"]).ToString("0.#").Replace(",", ""), Type.GetType("System.Decimal"));
                Dt.Columns.Add("DETN" + NNDecimal(dr["ALIINS_"]).ToString("0.#").Replace(",", ""), Type.GetType("System.Decimal"));
                Dt.Columns.Add("DETNG" + NNDecimal(dr["ALIINS_"]).ToString("0.#").Replace(",", ""), Type.GetType("System.Decimal"));
            }
            Dt.Columns.Add("IVA_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("NETO_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("BRUTO_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("FCEMI_", Type.GetType("System.DateTime"));
            Dt.Columns.Add("FCVTO_", Type.GetType("System.DateTime"));
            Dt.Columns.Add("FCIIBB_", Type.GetType("System.DateTime"));
            Dt.Columns.Add("ORDENR_", Type.GetType("System.DateTime"));
            Dt.Columns.Add("ESCLIE_", Type.GetType("System.String"));
            Dt.Columns.Add("ESVENTA_", Type.GetType("System.String"));
            Dt.Columns.Add("ESPROV_", Type.GetType("System.String"));
            Dt.Columns.Add("RETENI_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("TOT_RET_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("PERCEPF_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("TOT_PER_", Type.GetType("System.Decimal"));
            Dt.Columns.Add("COD_AFIP_", Type.GetType("System.String"));
            Dt.Columns.Add("DESCRI_", Type.GetType("System.String"));

            RET = 0;
            PER = 0;

            foreach (DataRow drRI in dtDetalleIva.Rows)
            {
                DataRow dr = Dt.NewRow();
                dr["ASIENT_"] = drRI["ASIENT_"];
                dr["FECHA_"] = NNDate(drRI["FECHA_"]).ToShortDateString();
                dr["COMPRO_"] = drRI["COMPRO_"];
                dr["NUMCUE_"] = drRI["NUMCUE_"];
                dr["NOMCUE_"] = drRI["NOMCUE_"];
                dr["CUIT_"] = drRI["CUIT_"];
                dr["IVA_"] = drRI["IVA_"];
                // NETO_ is the book's net minus its retention. Example: NETO_ 1000 and RETENI_ 50
                // give 950.
                dr["NETO_"] = NNDecimal(drRI["NETO_"]) - NNDecimal(drRI["RETENI_"]);
                dr["BRUTO_"] = drRI["BRUTO_"];
                dr["FCEMI_"] = drRI["FCEMI_"];
                dr["FCVTO_"] = drRI["FCVTO_"];
                dr["FCIIBB_"] = drRI["FCIIBB_"];
                dr["ORDENR_"] = drRI["ORDENR_"];
                dr["ESCLIE_"] = drRI["ESCLIE_"];
                dr["ESVENTA_"] = drRI["ESVENTA_"];
                dr["ESPROV_"] = drRI["ESPROV_"];
                dr["RETENI_"] = NNDecimal(drRI["RETENI_"]);
                dr["COD_AFIP_"] = drRI["COD_AFIP_"];
                dr["DESCRI_"] = drRI["DESCRI_"];
                foreach (DataRow Dr_Dtals in dtAlicuota.Rows)
                {
                    // A perception at this rate fills the rate, PERCEP_ and CPERCEP_ cells. A
                    // retention at the same rate, checked next, overwrites the same three cells
                    // with ALIRET_, IMPRET_ and CRETENI_.
                    if (NNDecimal(drRI["ALIPER_"]) == NNDecimal(Dr_Dtals["ALIINS_"]) && NNDecimal(drRI["PERCEP_"]) != 0)
                    {
                        dr["DET" + NNDecimal(Dr_Dtals["ALIINS_"]).ToString("0.#").Replace(",", "")] = drRI["ALIPER_"];
                        dr["DETN" + NNDecimal(Dr_Dtals["ALIINS_"]).ToString("0.#").Replace(",", "")] = drRI["PERCEP_"];
                        dr["DETNG" + NNDecimal(Dr_Dtals["ALIINS_"]).ToString("0.#").Replace(",", "")] = drRI["CPERCEP_"];
                        RET = RET + NNDecimal(drRI["CPERCEP_"]);
                        PER = PER + NNDecimal(drRI["PERCEP_"]);
                    }
                    if (NNDecimal(drRI["ALIRET_"]) == NNDecimal(Dr_Dtals["ALIINS_"]) && NNDecimal(drRI["IMPRET_"]) != 0)
                    {
                        dr["DET" + NNDecimal(Dr_Dtals["ALIINS_"]).ToString("0.#").Replace(",", "")] = drRI["ALIRET_"];
                        dr["DETN" + NNDecimal(Dr_Dtals["ALIINS_"]).ToString("0.#").Replace(",", "")] = drRI["IMPRET_"];
                        dr["DETNG" + NNDecimal(Dr_Dtals["ALIINS_"]).ToString("0.#").Replace(",", "")] = drRI["CRETENI_"];
                        RET = RET + NNDecimal(drRI["CRETENI_"]);
                        PER = PER + NNDecimal(drRI["IMPRET_"]);
                    }
                }
                // TOT_RET_ sums the matched CPERCEP_ and CRETENI_ values and TOT_PER_ sums the
                // matched PERCEP_ and IMPRET_ values; both reset for the next row.
                dr["TOT_RET_"] = RET;
                dr["TOT_PER_"] = PER;
                RET = 0;
                PER = 0;
                Dt.Rows.Add(dr);
            }
            return Dt;
        }
        public DataTable ObtenerIndicadoresAProcesar()
        {
            // Every matching indicator is returned, ordered by NUMERO_.
            string sql = "SELECT * FROM \"INDICADORES\" WHERE \"ACTIVO_\"=1 AND \"BORRAD_\"=0 AND \"CONSOL_\"=1 AND \"UNINEG_\"=@UNINEG_ AND \"EMPRESA_\"=@EMPRESA_ AND \"CONSQUERY_\" IS NOT NULL  ORDER BY \"NUMERO_\" ASC";
            return Environment.Query(sql); ;
        }
        /// <summary>
        /// Returns the NUMINT_ of the indicator's newest successful KPI row, ordered by FECHA_ then
        /// HORA_; ActualizarIndicadores treats 0 as no earlier success.
        /// </summary>
        public int ObtenerUltimoProcesoExitoso(int ID)
        {
            string sql = "SELECT NUMINT_ FROM INDICADORES_KPI WHERE INDICA_ = @p1 AND ESTAOK_=1 ORDER BY FECHA_ DESC , HORA_ DESC ";
            Environment.DB.AddParameter("p1", ID);
            return Environment.GetNumber(sql);
        }
        #region ActulizarIndicadores
        /// <summary>
        /// Runs ActualizarIndicadores on the thread pool through Task.Run and returns its count;
        /// its exceptions surface when the task is awaited.
        /// </summary>
        public async Task<int> ActualizarIndicadoresAsync(ConfigExport config, string tarea, string pathArchivoLog, bool HacerTodoAhora = false)
        {
            return await Task.Run(() => ActualizarIndicadores(config, tarea, pathArchivoLog, HacerTodoAhora));
        }
        /// <summary>
        /// For each indicator from ObtenerIndicadoresAProcesar, decides from its frequency and last
        /// successful run whether to run its stored QUERY_. It checks the result's columns and
        /// stores a KPI row, plus up to 20 series rows for series indicators. Returns how many
        /// indicators were stored successfully. Shape problems are logged and stored as ESTAOK_ 0
        /// rows instead of thrown; an exception rolls back the environment transaction and is
        /// rethrown. HacerTodoAhora runs every indicator regardless of schedule.
        /// </summary>
        public int ActualizarIndicadores(ConfigExport config, string tarea, string pathArchivoLog, bool HacerTodoAhora = false)
        {
            int result = 0;
            try
            {
                DataTable Indica = ObtenerIndicadoresAProcesar();
                if (Indica == null || Indica.Rows.Count == 0)
                {
                    WriteServiceLog(pathArchivoLog, tarea + " - No hay indicadores para procesar.", false);
                    return 0;
                }
                INDICADORES_KPI KPIs = new INDICADORES_KPI(Environment);
                INDICADORES ind = new INDICADORES(Environment);
                INDICADORES_SERIES ser = new INDICADORES_SERIES(Environment);
                // Server date and time are read once, so every row written in this run gets the
                // same stamp.
                DateTime date = Environment.FechaServer();
                TimeSpan time = Environment.HoraServer();
                string strErr = "";
                foreach (DataRow row in Indica.Rows)
                {
                    ind.SetProperty(row);
                    // KPIs is loaded with the last successful run, whose FECHA_ drives the
                    // schedule. When there is no earlier success, or Validar fails, the indicator
                    // always runs.
                    KPIs.NUMINT_ = ObtenerUltimoProcesoExitoso(ind.NUMERO_);
                    bool debeProcesar = false;
                    if (KPIs.NUMINT_ == 0 || !KPIs.Validar())
                    {
                        debeProcesar = true;
                    }
                    else
                    {
                        switch ((FrecuenciasDeIndicadores)NNInt32(ind.FRECUE_))
                        {
                            case FrecuenciasDeIndicadores.CadaHora:
                                debeProcesar = true;
                                break;
                            case FrecuenciasDeIndicadores.CadaDia:
                                // Daily: runs when the server date is later than the stored date.
                                if (date > KPIs.FECHA_)
                                {
                                    debeProcesar = true;
                                }
                                break;
                            case FrecuenciasDeIndicadores.CadaSemana:
                                // Weekly: runs in a later year or in a later week number, with
                                // weeks starting on Monday and week 1 starting on the first day of
                                // the year. Example: a last run in week 10 with the current date
                                // in week 11 runs.
                                if (date.Year > KPIs.FECHA_.Year || System.Globalization.CultureInfo.CurrentUICulture.Calendar.GetWeekOfYear(date, System.Globalization.CalendarWeekRule.FirstDay, DayOfWeek.Monday) > System.Globalization.CultureInfo.CurrentUICulture.Calendar.GetWeekOfYear(KPIs.FECHA_, System.Globalization.CalendarWeekRule.FirstDay, DayOfWeek.Monday))
                                {
                                    debeProcesar = true;
                                }
                                break;
                            case FrecuenciasDeIndicadores.CadaMes:
                                // Monthly: runs in a later year or in a later month of the same
                                // year.
                                if (date.Year > KPIs.FECHA_.Year || date.Month > KPIs.FECHA_.Month)
                                {
                                    debeProcesar = true;
                                }
                                break;
                        }
                    }
                    if (debeProcesar | HacerTodoAhora)
                    {
                        string warnMsg;
                        // The same KPIs object is reset for the new row: NUMINT_ 0, this
                        // indicator, and the run's date and time.
                        KPIs.NUMINT_ = 0;
                        KPIs.INDICA_ = ind.NUMERO_;
                        KPIs.FECHA_ = date;
                        KPIs.HORA_ = time;
                        if (config.Debug == 1)
                        {
                            warnMsg = "Iniciando procesamiento de indicador " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                            WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                        }

                        // The indicator's stored query runs as written; an empty or null result is
                        // stored as a failed row.
                        DataTable resul = Environment.Query(ind.QUERY_);
                        if (resul == null || resul.Rows.Count == 0)
                        {
                            warnMsg = "No devolvió resultado el procesamiento del indicador " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                            WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                            //si no devolvió resultado guardo el error
                            KPIs.ESTAOK_ = 0;
                            KPIs.OBSERV_ = warnMsg;
                            KPIs.Agregar();
                        }
                        else
                        {
                            // A TIPO_ outside the enumeration stores nothing.
                            switch ((TiposDeIndicadores)NNInt32(ind.TIPO_))
                            {
                                case TiposDeIndicadores.KPI:
                                    //verificamos si la consulta devolvió más de una fila, solo puede haber una fila
                                    if (resul.Rows.Count > 1)
                                    {
                                        warnMsg = "Se tomó la primera fila porque devolvió más de una el indicador KPI " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                        WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                    }
                                    // A KPI needs VALOR, MINIMO and the column named by
                                    // Lit.MAXIMO, and only the first row is used; a missing column
                                    // stores a failed row naming it.
                                    if (resul.Columns.Contains("VALOR"))
                                    {
                                        if (resul.Columns.Contains("MINIMO"))
                                        {
                                            if (resul.Columns.Contains(Lit.MAXIMO))
                                            {
                                                DataRow row1 = resul.Rows[0];
                                                KPIs.ESTAOK_ = 1;
                                                KPIs.VALOR_ = NNDecimal(row1["VALOR"]);
                                                KPIs.MINIMO_ = NNDecimal(row1["MINIMO"]);
                                                KPIs.MAXIMO_ = NNDecimal(row1[Lit.MAXIMO]);
                                                if (resul.Columns.Contains("OBSERV_"))
                                                    KPIs.OBSERV_ = NNString(row1["OBSERV_"]);
                                                else
                                                    KPIs.OBSERV_ = "";
                                                // Only a successful insert counts toward the result;
                                                // a failed insert is logged.
                                                if (!KPIs.Agregar(false, ref strErr))
                                                {
                                                    warnMsg = "No se pudo agregar el resultado del indicador " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                                    WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg + " - " + strErr, true);
                                                }
                                                else
                                                {
                                                    result++;
                                                }
                                            }
                                            else
                                            {
                                                warnMsg = "La consulta no devolvió la columna \"MAXIMO\". El resultado se registra con error para el indicador KPI " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                                WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                                KPIs.ESTAOK_ = 0;
                                                KPIs.OBSERV_ = warnMsg;
                                                KPIs.Agregar();
                                            }
                                        }
                                        else
                                        {
                                            warnMsg = "La consulta no devolvió la columna \"MINIMO\". El resultado se registra con error para el indicador KPI " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                            WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                            KPIs.ESTAOK_ = 0;
                                            KPIs.OBSERV_ = warnMsg;
                                            KPIs.Agregar();
                                        }
                                    }
                                    else
                                    {
                                        warnMsg = "La consulta no devolvió la columna \"VALOR\". El resultado se registra con error para el indicador KPI " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                        WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                        KPIs.ESTAOK_ = 0;
                                        KPIs.OBSERV_ = warnMsg;
                                        KPIs.Agregar();
                                    }
                                    break;
                                case TiposDeIndicadores.Series:
                                    // A series keeps at most 20 rows; extra rows are logged and
                                    // ignored.
                                    if (resul.Rows.Count > 20)
                                    {
                                        warnMsg = "Había " + resul.Rows.Count.ToString() + " filas y se tomaron solo 20 para el indicador de Serie " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                        WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                    }
                                    //hacemos las validaciones
                                    if (!resul.Columns.Contains("NOMBRE"))
                                    {
                                        warnMsg = "La consulta no devolvió la columna \"NOMBRE\". El resultado se registra con error para el indicador de Series " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                        WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                        KPIs.ESTAOK_ = 0;
                                        KPIs.OBSERV_ = warnMsg;
                                        KPIs.Agregar();
                                        break;
                                    }
                                    // Without ORDEN, each point's order is its position, 1 to 20.
                                    if (!resul.Columns.Contains("ORDEN"))
                                    {
                                        warnMsg = "La consulta no devolvió la columna \"ORDEN\", se ordena por posición, para el indicador de Series " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                        WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                    }
                                    if (!resul.Columns.Contains("VALOR"))
                                    {
                                        warnMsg = "La consulta no devolvió la columna \"VALOR\". El resultado se registra con error para el indicador de Series " + ind.NOMBRE_ + " el dia " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                        WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg, true);
                                        KPIs.ESTAOK_ = 0;
                                        KPIs.OBSERV_ = warnMsg;
                                        KPIs.Agregar();
                                    }
                                    else
                                    {
                                        //grabamos los KPIs
                                        Environment.InicioTransaccion();
                                        // The header row stores ESTAOK_ 1 with zero values and the
                                        // first row's OBSERV_, and series rows reference its
                                        // NUMINT_ as it stands after Agregar. Header and points
                                        // share one transaction, so a failed point rolls back the
                                        // header too.
                                        KPIs.ESTAOK_ = 1;
                                        KPIs.MINIMO_ = 0;
                                        KPIs.MAXIMO_ = 0;
                                        KPIs.VALOR_ = 0;
                                        if (resul.Columns.Contains("OBSERV_"))
                                            KPIs.OBSERV_ = NNString(resul.Rows[0]["OBSERV_"]);
                                        else
                                            KPIs.OBSERV_ = "";
                                        if (!KPIs.Agregar(false, ref strErr))
                                        {
                                            warnMsg = "No se pudo agregar el resultado del indicador " + ind.NOMBRE_ + " " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                            WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg + " - " + strErr, true);
                                            Environment.RollbackTransaccion();
                                        }
                                        else
                                        {
                                            int i = 0;
                                            bool serieOk = true;
                                            // Points are inserted in result order; the counter
                                            // doubles as the default ORDEN_ and as the 20-row
                                            // limit.
                                            foreach (DataRow drSerie in resul.Rows)
                                            {
                                                i++;
                                                if (i > 20)
                                                    break;
                                                //grabamos la serie
                                                ser.NUMINT_ = 0;
                                                ser.NROKPI_ = KPIs.NUMINT_;
                                                ser.NOMBRE_ = NNString(drSerie["NOMBRE"]);
                                                ser.VALOR_ = NNDecimal(drSerie["VALOR"]);
                                                if (resul.Columns.Contains("ORDEN"))
                                                    ser.ORDEN_ = NNInt32(drSerie["ORDEN"]);
                                                else
                                                    ser.ORDEN_ = i;
                                                if (!ser.Agregar(false, ref strErr))
                                                {
                                                    warnMsg = "No se pudo agregar el resultado de la serie " + ser.NOMBRE_ + " para el indicador " + ind.NOMBRE_ + " " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                                                    WriteServiceLog(pathArchivoLog, tarea + " - " + warnMsg + " - " + strErr, true);
                                                    Environment.RollbackTransaccion();
                                                    serieOk = false;
                                                    break;
                                                }
                                            }
                                            // The commit and the count happen only when every
                                            // point was inserted.
                                            if (serieOk)
                                            {
                                                Environment.FinTransaccion();
                                                result++;
                                            }
                                        }
                                    }
                                    break;
                            }
                        }
                    }
                    else
                    {
                        // Skipped indicators are logged only in debug mode.
                        if (config.Debug == 1)
                        {
                            string infoMsg = "No se actualiza el indicador " + ind.NOMBRE_ + " " + KPIs.FECHA_.ToShortDateString() + " a las " + KPIs.HORA_.ToString();
                            WriteServiceLog(pathArchivoLog, tarea + " - " + infoMsg, true);
                        }
                    }
                }

                return result;
            }
            catch (Exception ex)
            {
                // Rolls back the environment's transaction before rethrowing; within this method,
                // only series storage opens one.
                Environment.RollbackTransaccion();
                throw ex;
            }
        }
        #endregion
    }
}
