/*
 * Records treasury operations for cash registers and their shifts inside database transactions,
 * writing balanced accounting entries along the way. It saves banknote counts per movement, and
 * opens, closes and reopens register shifts. It posts opening and closing entries for each shift's
 * change fund, and posts transfer entries between shifts. All work goes through the shared
 * Environment (database, current user, parameters). MovCajas holds the shift most recently opened
 * or closed, and GrabarIngresoDeCambio reads it. Each entry method gets a number from
 * GEN_ASIENTOS_ID, links it to shifts through ASIXCAJA, and adds detail lines. It throws if the
 * debit and credit totals, rounded to two decimals, differ.
 */
using System;
using System.Data;
using SylaVel;
using Comunes;
using BE_Contabilidad;
using Newtonsoft.Json;
using DrabeBex;
using System.Linq;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// Shared context passed to every entity created here; all database calls, server date and
        /// time, user data and parameter lookups go through it.
        /// </summary>
        public Entorno Environment;
        /// <summary>
        /// Backing fields for the lazy properties below; each is null until its property is first
        /// read or assigned.
        /// </summary>
        CAJAS cajas_;
        MOVCAJAS movCajas_;
        BILLETES billetes_;

        #region Constructores

        readonly string PayUTestURL = "secure.localhost/api";

        public BETesoreria(Entorno valEN)
        {
            Environment = valEN;
        }
        #endregion

        #region Propiedades de Clase
        /// <summary>
        /// Created on first read with the current Environment and reused afterwards; assigning
        /// replaces the instance, which ReAbrirTurnoCaja does before logging.
        /// </summary>
        public CAJAS Cajas
        {
            get
            {
                if (cajas_ == null)
                {
                    cajas_ = new CAJAS(Environment);
                }
                return cajas_;
            }
            set
            {
                cajas_ = value;
            }
        }

        /// <summary>
        /// AbrirTurnoCaja and CerrarTurnoCaja assign a new instance here, so after those calls this
        /// holds the turn just opened or closed. GrabarIngresoDeCambio links its entry to
        /// MovCajas.NROMOV_, so it depends on that assignment happening first.
        /// </summary>
        public MOVCAJAS MovCajas
        {
            get
            {
                if (movCajas_ == null)
                {
                    movCajas_ = new MOVCAJAS(Environment);
                }
                return movCajas_;
            }
            set
            {
                movCajas_ = value;
            }
        }

        /// <summary>
        /// A single BILLETES instance is reused for every row saved by AgregarC and ModificarC; its
        /// fields are overwritten on each iteration.
        /// </summary>
        public BILLETES Billetes
        {
            get
            {
                if (billetes_ == null)
                {
                    billetes_ = new BILLETES(Environment);
                }
                return billetes_;
            }
            set
            {
                billetes_ = value;
            }
        }
        #endregion

        #region Metodos de Clase

        /// <summary>
        /// When true, GrabarEgresoDeCambio and GrabarIngresoDeCambio neither start, commit nor roll
        /// back a transaction, so the caller must own one and decide its outcome.
        /// </summary>
        public bool NoAtomico { get; set; } = false;

        /// <summary>
        /// Inserts one banknote row per DataTable row for movement NroMov, then a LOGS entry, all
        /// in one transaction. Rows with CANTID of zero or less are skipped. An empty table or a
        /// failed insert throws, rolls back and rethrows to the caller.
        /// </summary>
        public bool AgregarC(DataTable dt, int NroMov)
        {
            try
            {
                Environment.DB.InicioTransaccion();
                if (dt.Rows.Count > 0)
                {
                    foreach (DataRow dr in dt.Rows)
                    {
                        // CAJA_ is the same for every row; only TIPO_ and CANTID_ change, so one
                        // reused entity is enough.
                        Billetes.CAJA_ = NroMov;
                        Billetes.TIPO_ = FuncionesComunes.NNInt16(dr["TIPO"]);
                        Billetes.CANTID_ = FuncionesComunes.NNInt16(dr["CANTID"]);
                        // Example: rows with CANTID 3 and 0 give a single insert, for the first
                        // row; the second is silently skipped, not an error.
                        if (FuncionesComunes.NNInt32(dr["CANTID"]) > 0)
                        {
                            if (Billetes.Agregar())
                            {
                            }
                            else
                            {
                                throw new Exception("Error al Guardar Billetes: " + FuncionesComunes.NNString(dr["MONEDA"]));
                            }
                        }
                    }
                }
                else
                {
                    throw new Exception("Error NO Existe Datos en caja registradora ");
                }
                //Grabar Log en la tabla LOGS
                LOGS log = new LOGS(Environment)
                { USUARI_ = Environment.Usuario.NUMERO_, OBSERV_ = NroMov.ToString() };
                // The log stores the user number and the movement number as text, so a saved count
                // can be traced back to NroMov.
                log.Agregar();

                Environment.DB.FinTransaccion();
                return true;
            }
            catch (Exception ex)
            {
                // Any failure, including the empty-table case, undoes every banknote already
                // inserted in this call before rethrowing.
                Environment.DB.RollbackTransaccion();
                throw (ex);
            }
        }

        /// <summary>
        /// Replaces the banknote set of a movement: it deletes existing BILLETES rows whose NROMOV
        /// is piNroMov and inserts the rows of poDt. Unlike AgregarC it reports failure by
        /// returning false instead of throwing.
        /// </summary>
        public bool ModificarC(DataTable poDt, int piNroMov)
        {
            try
            {
                Environment.DB.InicioTransaccion();

                // Parameters are cleared first so values left by earlier commands on the shared
                // connection are not bound to this DELETE.
                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("NROMOV", piNroMov);
                if (Environment.DB.Execute("DELETE FROM BILLETES WHERE NROMOV =" + Environment.DB.GP() + "NROMOV") == false)
                {
                    throw new Exception("Error al Borrar Datos anteriores en la Tabla BILLETES");
                }

                // The delete has already run at this point, but the empty-table exception still
                // rolls it back, so an empty poDt leaves the old banknotes intact.
                if (poDt.Rows.Count > 0)
                {
                    foreach (DataRow dr in poDt.Rows)
                    {
                        Billetes.CAJA_ = piNroMov;
                        Billetes.TIPO_ = FuncionesComunes.NNInt16(dr["TIPO"]);
                        Billetes.CANTID_ = FuncionesComunes.NNInt16(dr["CANTID"]);
                        if (FuncionesComunes.NNInt32(dr["CANTID"]) > 0)
                        {
                            if (Billetes.Agregar())
                            {
                                //Grabacion exitosa
                            }
                            else
                            {
                                throw new Exception("Error al Guardar Billetes: " + FuncionesComunes.NNString(dr["MONEDA"]));
                            }
                        }
                    }
                }
                else
                {
                    throw new Exception("Error NO Existe Datos en caja registradora ");
                }
                //Grabar Log en la tabla LOGS
                LOGS log = new LOGS(Environment)
                { USUARI_ = Environment.Usuario.NUMERO_, OBSERV_ = piNroMov.ToString() };
                log.Agregar();

                Environment.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                // The exception is discarded; the rollback restores the deleted rows and the
                // caller only sees false.
                Environment.DB.RollbackTransaccion();
                return false;
            }
        }

        /// <summary>
        /// Genera un asiento por el cual se eliminan de una caja las monedas de cambio con el que inicia, como consecuensia del cierre de la misma.
        /// </summary>
        /// <param name="turnoOrigen"></param>
        /// <returns>El nro del asiento generado</returns>
        /// <exception cref="Exception"></exception>
        public int GrabarEgresoDeCambio(int turnoOrigen)
        {
            // Running totals of debit ("D") and credit ("H") amounts across all detail lines,
            // compared after rounding to check the entry balances.
            decimal debe = 0;
            decimal haber = 0;
            try
            {
                if (!NoAtomico) Environment.DB.InicioTransaccion();

                MOVCAJAS movcajaturnoOrigen = new MOVCAJAS(Environment) { NROMOV_ = turnoOrigen };
                // The turn must exist because its CMONE1_, CMONE2_ and COTRAS_ fields supply the
                // amounts for the entry.
                if (!movcajaturnoOrigen.Validar())
                {
                    throw new Exception("No se pudo obtener el turno de origen");
                }

                // The change account comes from MEMO1_ of the CUECAM parameter; a missing
                // parameter or an empty value stops the entry before anything is written.
                if (!Environment.SetearParametro("CUECAM") || string.IsNullOrEmpty(Environment.Parametro.MEMO1_))
                {
                    throw new Exception("No se pudo obtener la cuenta de cambio, por favor, complete el parámetro CUECAM");
                }
                PLANCUENTAS plancambio = new PLANCUENTAS(Environment) { CUENTA_ = Environment.Parametro.MEMO1_ };
                if (!plancambio.Validar())
                {
                    throw new Exception("No se pudo obtener el plan de cuenta de cambio, por favor, complete el parámetro CUECAM");
                }

                //Generar Asiento
                int nroasi = Environment.DB.Gen_ID("GEN_ASIENTOS_ID", 1);
                // Dates and times come from the server; PRESUP_ is fixed to false, so this entry
                // is never a budget entry.
                ASIENTOS poAsi = new ASIENTOS(Environment)
                {
                    NUMERO_ = nroasi,
                    FECHA_ = Environment.FechaServer(),
                    CONCEP_ = "ASIENTO DE BAJA DE CAMBIO POR CIERRE DE TURNO",
                    TIPO_ = 1,
                    OCULTA_ = false,
                    DEPOSI_ = Environment.Usuario.DEPOSI_,
                    ASIDEP_ = Environment.Usuario.DEPOSI_,
                    ASINUM_ = nroasi,
                    RESPON_ = Environment.Usuario.NUMERO_,
                    UNINEG_ = 1,
                    FECING_ = Environment.FechaServer(),
                    HORA_ = Environment.HoraServer(),
                    PRESUP_ = false,
                    SUBTIP_ = 0
                };
                if (!poAsi.Agregar())
                {
                    throw new Exception("Error al generar Asiento de cierre de caja");
                }

                int pNumAsi = poAsi.NUMERO_;

                // Links the new entry to the closing turn so it is counted among that turn's
                // entries.
                ASIXCAJA axc = new ASIXCAJA(Environment) { ASIENT_ = nroasi, NROMOV_ = turnoOrigen };
                if (!axc.Agregar())
                {
                    throw new Exception("Error al Generar Asxcaj");
                }

                //Obtener las cuentas de la caja origen
                DataTable dtCtasOrigen = ConsultarCtasCajaParaTraspaso(0, plancambio.CUENTA_);
                //Obtener los importes de la caja registradora origen agrupado por moneda
                DataTable dtMonedaOrigen = ConsultarMovEfectivoPorTurno(turnoOrigen);
                // Each currency row gets its amount from the turn, not from the query: currency 1
                // uses CMONE1_, 2 uses CMONE2_, and any other code uses COTRAS_. That amount is
                // copied to every account row with the same MONEDA, so CrearDetAsiTraspaso sees
                // matching amounts on both sides.
                foreach (DataRow row in dtMonedaOrigen.Rows)
                {
                    decimal importeMovEfectivo = FuncionesComunes.NNInt32(row["MONEDA"]) switch
                    {
                        1 => movcajaturnoOrigen.CMONE1_,
                        2 => movcajaturnoOrigen.CMONE2_,
                        _ => movcajaturnoOrigen.COTRAS_
                    };
                    row["IMPORTE"] = importeMovEfectivo;
                    foreach (DataRow fila in dtCtasOrigen.Rows)
                    {
                        if (FuncionesComunes.NNInt32(fila["MONEDA"]) == FuncionesComunes.NNInt32(row["MONEDA"]))
                        {
                            fila["IMPORTE"] = row["IMPORTE"];
                        }
                    }
                }
                //Crear Det Asiento
                DataTable dtDetAs = CrearDetAsiTraspaso(dtCtasOrigen, dtMonedaOrigen, null, null);
                // One DETASIENTOS object is reused for every line, with REGLON_ counting from 1.
                // Fields not assigned in an iteration, such as TASA_ when MUESTAMONEDA is not 1,
                // keep the previous line's value.
                DETASIENTOS det = new DETASIENTOS(Environment) { NUMERO_ = nroasi, REGLON_ = 0 };

                foreach (DataRow row in dtDetAs.Rows)
                {
                    det.REGLON_++;

                    det.CUENTA_ = row["CTAORI"].ToString();
                    det.CENCOS_ = FuncionesComunes.NNInt16(row["CENCSO"]);

                    // Sign rule for a line: a nonzero DIFERE gives its absolute value, with
                    // positive as credit; otherwise IMPORTE is used, with positive as debit.
                    // Example: DIFERE -150 gives 150 "D"; DIFERE 0 and IMPORTE -80 give 80 "H".
                    if (FuncionesComunes.NNInt32(row["DIFERE"]) != 0)
                    {
                        det.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(row["DIFERE"]));
                        det.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(row["DIFERE"]) > 0, "H", "D").ToString();
                    }
                    else
                    {
                        det.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(row["IMPORTE"]));
                        det.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(row["IMPORTE"]) > 0, "D", "H").ToString();
                    }

                    det.OBSERV_ = row["OBSERV"].ToString();

                    // A rate is written only for rows flagged MUESTAMONEDA = 1. Currency 1 gets
                    // rate 1 and any other currency gets the rate from ObtenerTasa.
                    if (FuncionesComunes.NNInt32(row["MUESTAMONEDA"]) == 1)
                    {
                        if (FuncionesComunes.NNInt32(row["MONEDA"]) != 1)
                        {
                            det.TASA_ = ObtenerTasa(FuncionesComunes.NNInt32(row["MONEDA"]));
                        }
                        else
                        {
                            det.TASA_ = 1;
                        }
                    }
                    if (!det.Agregar())
                    {
                        throw new Exception("Error al generar DETASI");
                    }
                    if (det.TIPO_ == "D") { debe += det.MONTO_; }
                    else { haber += det.MONTO_; }
                }

                //Validar
                debe = Math.Round(debe, 2);
                // Totals are compared at two decimals. Example: debit 100.004 and credit 100.001
                // both round to 100.00 and pass, while 100.01 against 100.00 throws and rolls
                // everything back.
                haber = Math.Round(haber, 2);
                if (debe != haber)
                {
                    throw new Exception("Erroar al generar Asiento por que no se balancea");
                }

                if (!NoAtomico) Environment.DB.FinTransaccion();
                return pNumAsi;
            }
            catch (Exception ex)
            {
                // The original error is kept as InnerException; with NoAtomico set, the rollback
                // is left to the caller.
                if (!NoAtomico) Environment.DB.RollbackTransaccion();
                throw new Exception("Error al GrabarEgresoDeCambio: ", ex);
            }
        }

        /// <summary>
        /// Genera un asiento de apertura en una caja registradora.
        /// </summary>
        /// <param name="turnoOrigen"></param>
        /// <param name="nroCaja"></param>
        /// <param name="espresup"></param>
        /// <returns>El nro de asiento generado</returns>
        /// <exception cref="Exception"></exception>
        public int GrabarIngresoDeCambio(MOVCAJAS turnoOrigen, int nroCaja, bool espresup = false)
        {
            decimal debe = 0;
            decimal haber = 0;
            try
            {
                // Same transaction rule as GrabarEgresoDeCambio: the class owns begin, commit and
                // rollback only while NoAtomico is false.
                if (!NoAtomico) Environment.DB.InicioTransaccion();
                //Datos para generar el asiento
                if (!Environment.SetearParametro("CUECAM") || string.IsNullOrEmpty(Environment.Parametro.MEMO1_))
                {
                    throw new Exception("No se pudo obtener la cuenta de cambio, por favor, complete el parámetro CUECAM");
                }
                PLANCUENTAS plancambio = new PLANCUENTAS(Environment) { CUENTA_ = Environment.Parametro.MEMO1_ };
                if (!plancambio.Validar())
                {
                    throw new Exception("No se pudo obtener el plan de cuenta de cambio, por favor, complete el parámetro CUECAM");
                }

                //Generar Asi
                int nroasi = Environment.DB.Gen_ID("GEN_ASIENTOS_ID", 1);
                ASIENTOS poAsi = new ASIENTOS(Environment)
                {
                    NUMERO_ = nroasi,
                    FECHA_ = Environment.FechaServer(),
                    CONCEP_ = "ASIENTO DE APERTURA DE TURNO",
                    TIPO_ = 1,
                    OCULTA_ = false,
                    DEPOSI_ = Environment.Usuario.DEPOSI_,
                    ASIDEP_ = Environment.Usuario.DEPOSI_,
                    ASINUM_ = nroasi,
                    RESPON_ = Environment.Usuario.NUMERO_,
                    UNINEG_ = 1,
                    FECING_ = Environment.FechaServer(),
                    HORA_ = Environment.HoraServer(),
                    PRESUP_ = espresup,
                    SUBTIP_ = 0
                };
                if (!poAsi.Agregar())
                {
                    throw new Exception("Error al generar Asiento de cierre de caja");
                }


                //Grabar en Asxcaj
                int pNumAsi = poAsi.NUMERO_;
                // MovCajas.NROMOV_ must already hold the new turn, as it does when AbrirTurnoCaja
                // calls this method; otherwise the lazy property yields an unsaved turn and the
                // link points at its number.
                ASIXCAJA axc = new ASIXCAJA(Environment) { ASIENT_ = nroasi, NROMOV_ = MovCajas.NROMOV_ };
                if (!axc.Agregar())
                {
                    throw new Exception("Error al Generar Asxcaj");
                }

                //Obtener las cuentas de la caja destino
                DataTable dtdestino = ConsultarCtasCajaParaTraspaso(nroCaja, "");
                //Obtener las que posee la caja registradora origen
                DataTable dtMonedaorigen = ConsultarMovEfectivoPorTurno(turnoOrigen.NROMOV_, !espresup, espresup);
                // Every currency row is relabelled with the change account and its description, so
                // the source side of the entry always draws from the change account, whatever
                // account the query returned.
                foreach (DataRow row in dtMonedaorigen.Rows)
                {
                    row["CUENTA"] = plancambio.CUENTA_;
                    row["DESCRI"] = plancambio.DESCRI_;
                    // Example with espresup false and a turn holding CMONE1_ = 500: the currency-1
                    // row gets IMPORTE 500, and so does every destination account row whose MONEDA
                    // is 1. With espresup true, CMONE1X2_ is used instead.
                    decimal importeMovEfectivo = FuncionesComunes.NNInt32(row["MONEDA"]) switch
                    {
                        1 => espresup ? turnoOrigen.CMONE1X2_ : turnoOrigen.CMONE1_,
                        2 => espresup ? turnoOrigen.CMONE2X2_ : turnoOrigen.CMONE2_,
                        _ => espresup ? turnoOrigen.COTRASX2_ : turnoOrigen.COTRAS_
                    };
                    row["IMPORTE"] = importeMovEfectivo;

                    // Destination rows whose currency is absent from the origin turn keep the
                    // IMPORTE returned by ConsultarCtasCajaParaTraspaso.
                    foreach (DataRow fila in dtdestino.Rows)
                    {
                        if (FuncionesComunes.NNInt32(fila["MONEDA"]) == FuncionesComunes.NNInt32(row["MONEDA"]))
                        {
                            fila["IMPORTE"] = row["IMPORTE"];
                        }
                    }
                }
                //Crear Det Asientos
                DataTable dtDetAs = CrearDetAsiTraspaso(dtdestino, dtMonedaorigen, null, null);
                DETASIENTOS det = new DETASIENTOS(Environment) { NUMERO_ = nroasi, REGLON_ = 0 };
                foreach (DataRow row in dtDetAs.Rows)
                {
                    det.REGLON_++;

                    det.CUENTA_ = row["CTAORI"].ToString();
                    det.CENCOS_ = FuncionesComunes.NNInt16(row["CENCSO"]);

                    // The line-building loop applies the same DIFERE/IMPORTE sign rule and rate
                    // rule as the closing entry, so both entries treat a given row the same way.
                    if (FuncionesComunes.NNInt32(row["DIFERE"]) != 0)
                    {
                        det.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(row["DIFERE"]));
                        det.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(row["DIFERE"]) > 0, "H", "D").ToString();
                    }
                    else
                    {
                        det.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(row["IMPORTE"]));
                        det.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(row["IMPORTE"]) > 0, "D", "H").ToString();
                    }

                    det.OBSERV_ = row["OBSERV"].ToString();

                    if (FuncionesComunes.NNInt32(row["MUESTAMONEDA"]) == 1)
                    {
                        if (FuncionesComunes.NNInt32(row["MONEDA"]) != 1)
                        {
                            det.TASA_ = ObtenerTasa(FuncionesComunes.NNInt32(row["MONEDA"]));
                        }
                        else
                        {
                            det.TASA_ = 1;
                        }
                    }
                    if (!det.Agregar())
                    {
                        throw new Exception("Error al generar Detalle del Asiento");
                    }
                    if (det.TIPO_ == "D") { debe += det.MONTO_; }
                    else { haber += det.MONTO_; }
                }

                //Validar
                debe = Math.Round(debe, 2);
                haber = Math.Round(haber, 2);
                // An unbalanced opening entry aborts the whole operation; inside AbrirTurnoCaja
                // this also undoes the creation of the new turn.
                if (debe != haber)
                {
                    throw new Exception("Erroar al generar Asiento Apertura de Turno por que no se balancea");
                }

                if (!NoAtomico) Environment.DB.FinTransaccion();
                return pNumAsi;
            }
            catch (Exception ex)
            {
                if (!NoAtomico) Environment.DB.RollbackTransaccion();
                throw new Exception("Error al GrabarIngresoDeCambio: ", ex);
            }
        }

        /// <summary>
        /// Creates a new turn for register nroCaja and posts opening entries for any change left by
        /// the previous turn. It returns the new turn number. Turn creation, entries and log run in
        /// one transaction.
        /// </summary>
        public int AbrirTurnoCaja(int nroCaja, int nroUsuario = 0)
        {
            string errores = "";
            // A user number of 0 means the logged-in user opens the turn; GrabarTraspaso passes
            // its own user through here.
            if (nroUsuario == 0) nroUsuario = Environment.Usuario.NUMERO_;
            try
            {
                Environment.DB.InicioTransaccion();
                // Opening date and time come from the local clock (DateTime.Now), while closing
                // and entry dates elsewhere use the server's. Assigning MovCajas here is what
                // GrabarIngresoDeCambio relies on.
                MovCajas = new MOVCAJAS(Environment)
                {
                    NROCAJ_ = FuncionesComunes.NNInt16(nroCaja),
                    USUARI_ = FuncionesComunes.NNInt16(nroUsuario),
                    FECAPE_ = DateTime.Now,
                    HORAPE_ = DateTime.Now.TimeOfDay
                };
                MovCajas.USUARI_ = FuncionesComunes.NNInt16(nroUsuario);
                if (MovCajas.Agregar(false, ref errores) == false)
                {
                    throw new Exception("Error No se puede crear Turno: " + errores);
                }

                // Si hay un turno (ultimo cerrado), hago el asiento de ajuste de cambio de inicio con diferencia de cambio
                MOVCAJAS ultimoTurno = ConsultarTurnoAnterior(nroCaja);
                // ConsultarTurnoAnterior runs after the new turn is inserted. An opening entry is
                // posted only when some regular change amount is nonzero. Example: CMONE1_ = 500
                // and the rest 0 gives one entry; all zero gives none.
                if (ultimoTurno != null && (ultimoTurno.CMONE1_ != 0 || ultimoTurno.CMONE2_ != 0 || ultimoTurno.COTRAS_ != 0))
                {
                    GrabarIngresoDeCambio(ultimoTurno, nroCaja);
                }
                // Budget amounts are checked on their own, so a turn with both regular and X2
                // change produces two separate entries.
                if (ultimoTurno != null && (ultimoTurno.CMONE1X2_ != 0 || ultimoTurno.CMONE2X2_ != 0 || ultimoTurno.COTRASX2_ != 0))
                {
                    GrabarIngresoDeCambio(ultimoTurno, nroCaja, true); //Lo mismo pero en presupuesto
                }

                //Grababamos en log
                Environment.GrabarLog("Abr", "Abrir Turno Caja: " + nroCaja.ToString() + " del Usuario N°: " + nroUsuario.ToString(), MovCajas.NROCAJ_);

                // The turn number returned is the one MovCajas holds after Agregar succeeded.
                Environment.DB.FinTransaccion();
                return MovCajas.NROMOV_;
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Error al AbrirTurnoCaja: ", ex);
            }
        }

        /// <summary>
        /// Convenience overload that discards the error text reported by the full version.
        /// </summary>
        public bool CerrarTurnoCaja(int nroTurno)
        {
            string errores = "";
            return CerrarTurnoCaja(nroTurno, ref errores);
        }

        public bool CerrarTurnoCaja(int nroTurno, ref string errores)
        {
            errores = "";
            // If a transaction is already active, this call neither starts nor commits one, so
            // closing a turn can join a larger operation.
            bool yaTenia = Environment.DB.HayTransaccionActiva();
            try
            {
                if (!yaTenia) Environment.DB.InicioTransaccion();
                // Validar loads the stored turn so Modificar rewrites it with only the closing
                // fields changed.
                MovCajas = new MOVCAJAS(Environment) { NROMOV_ = nroTurno };
                if (MovCajas.Validar() == false)
                {
                    throw new Exception("No se obtuvieron los datod del movimiento");
                }

                // Closing stamps server date and time; ObtenerTurnoCajaAbierta treats a turn with
                // FECCIE set as closed.
                MovCajas.FECCIE_ = Environment.FechaServer();
                MovCajas.HORCIE_ = Environment.HoraServer();
                bool seModifico = MovCajas.Modificar("", ref errores);
                if (!seModifico)
                {
                    throw new Exception("Error al Cerrar el Turno " + errores);
                }
                Environment.GrabarLog("Cie", "Cerrar Turno Caja: " + MovCajas.NROCAJ_.ToString() + " N° Turno: " + nroTurno.ToString() + " cerrado.", nroTurno);
                //Grababamos en log


                if (!yaTenia) Environment.DB.FinTransaccion();
                return seModifico;
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw (ex);
            }
        }

        /// <summary>
        /// Reopens a turn by clearing its closing date and time, which makes it count as open again
        /// for ObtenerTurnoCajaAbierta. It returns whether the update ran.
        /// </summary>
        public bool ReAbrirTurnoCaja(int nroTurno)
        {
            string SQL = "UPDATE MOVCAJAS SET FECCIE=NULL, HORCIE= NULL WHERE NROMOV = " + Environment.DB.GP() + "NROMOV";
            bool Result;
            try
            {
                Environment.DB.InicioTransaccion();

                Environment.DB.ClearAllParameters();
                Environment.DB.AddParameter("NROMOV", nroTurno);

                Result = Environment.EjecutarQuery(SQL);

                // The log entry is written only after a successful update; a false result still
                // commits and is returned without an exception.
                if (Result)
                {
                    // The register of the turn is loaded into the Cajas property only to include
                    // its name in the log text.
                    Cajas = new CAJAS(Environment) { NUMERO_ = FuncionesComunes.NNInt16(ObtenerNroCajaDeTurno(nroTurno)) };
                    Cajas.Validar();
                    Environment.GrabarLog("Abr", "Re-Abrir Turno Caja: " + nroTurno.ToString() + " " + Cajas.NOMBRE_+ " correctamente.", nroTurno);                 
                }

                Environment.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Error al ReAbrirTurnoCaja: ", ex);
            }
            return Result;
        }

        /// <summary>
        /// Se debe toma el tipo de movimiento como una referencia (ASIXCAJA as (_VALORES o _CHE o _CUP o _DET)) que me dice en el turnoxcaja como grabar
        /// </summary>
        /// 
        /// <param name="nroTurnoDest"></param>
        /// <param name="nroCajaDest"></param>
        /// <returns>devuelve el asiento generado</returns>
        public int GrabarTraspaso(DataTable dtDetTrasp, int nroTurnoOrig, int nroCajaDest, bool presup, string observAsi = "", int nroTurnoDest = 0, int nroUsuario = 0)
        {
            // Posts a transfer entry from the lines in dtDetTrasp: it links the entry to the
            // origin and destination turns and marks transferred cheques and coupons against the
            // entry's lines. It returns the entry number, or 0 when there are no lines.
            bool yaTenia = Environment.DB.HayTransaccionActiva();
            if (nroUsuario == 0) nroUsuario = Environment.Usuario.NUMERO_;
            try
            {
                if (!yaTenia) Environment.DB.InicioTransaccion();
                // With no lines, nothing is written and 0 is returned; the transaction started
                // here is committed first so it is not left open.
                if (dtDetTrasp.Rows.Count == 0)
                {
                    if (!yaTenia) Environment.DB.FinTransaccion();
                    return 0;
                }

                //Generar Asiento y Agregarlo
                int pNumAsi = Environment.DB.Gen_ID("GEN_ASIENTOS_ID", 1);
                // A non-positive generator value is treated as failure before any row is inserted.
                if (pNumAsi <= 0) throw new Exception("Error al generar el identificador de Asiento");

                // The concept gets " - " plus observAsi appended when one is supplied. PRESUP_
                // takes the presup flag, and the responsible user is nroUsuario, which falls back
                // to the logged-in user.
                ASIENTOS poAsi = new ASIENTOS(Environment)
                {
                    NUMERO_ = pNumAsi,
                    FECHA_ = Environment.FechaServer(),
                    CONCEP_ = FuncionesComunes.NNString(FuncionesComunes.IIf(string.IsNullOrEmpty(observAsi), "ASIENTO DE TRANSFERENCIA DE EFECTIVO", "ASIENTO DE TRANSFERENCIA DE EFECTIVO - " + observAsi)),
                    TIPO_ = 1,
                    OCULTA_ = false,
                    DEPOSI_ = Environment.Usuario.DEPOSI_,
                    ASIDEP_ = Environment.Usuario.DEPOSI_,
                    ASINUM_ = pNumAsi,
                    RESPON_ = FuncionesComunes.NNInt16(nroUsuario),
                    UNINEG_ = 1,
                    FECING_ = Environment.FechaServer(),
                    HORA_ = FuncionesComunes.Now().TimeOfDay,
                    PRESUP_ = presup,
                    SUBTIP_ = 0
                };
                if (!poAsi.Agregar())
                {
                    throw new Exception("Error al generar Asiento de traspaso");
                }

                //Obtener Nro de Turno a Grabar en el asxcaj
                ASIXCAJA axc = new ASIXCAJA(Environment) { ASIENT_ = pNumAsi, NROMOV_ = nroTurnoOrig };
                // First link: the entry belongs to the origin turn; a second link to the
                // destination turn is added further down with the same object.
                if (!axc.Agregar())
                {
                    throw new Exception("Error al Generar Asxcaj");
                }

                // Without an explicit destination turn, the newest open turn of the destination
                // register is used.
                MOVCAJAS movCajaDestino = new MOVCAJAS(Environment);
                if (nroTurnoDest == 0)
                {
                    CAJAS caja = new CAJAS(Environment) { NUMERO_ = FuncionesComunes.NNInt16(nroCajaDest) };
                    if (!caja.Validar())
                    {
                        throw new Exception("No se pueden obtener los datos de la caja");
                    }

                    bool QuiereGenerarCasaCambio = false;
                    if (Environment.PH.Setear("CUECAM"))
                    {
                        int NroCTa = FuncionesComunes.NNInt32(Environment.PH.NUMER1_);
                        // The user-permission filter applies unless the destination is the
                        // register numbered in NUMER1_ of the CUECAM parameter. Example: NUMER1_ =
                        // 5 and destination 5 accept any user's open turn; destination 3 only the
                        // user's own, unless root.
                        QuiereGenerarCasaCambio = (nroCajaDest != NroCTa);
                    }
                    movCajaDestino.NROMOV_ = ObtenerTurnoCajaAbierta(nroCajaDest, QuiereGenerarCasaCambio);
                }
                else
                {
                    movCajaDestino.NROMOV_ = nroTurnoDest;
                }

                // The destination turn must exist; if none was found, the lookup result does not
                // validate and the transfer aborts.
                if (!movCajaDestino.Validar())
                {
                    throw new Exception("Error al obtener Turno de Caja Destino");
                }

                //Me fijo si abrí la caja de cambio y punteo los movimientos en esa nueva caja
                if (movCajaDestino.NROMOV_ == nroTurnoOrig)
                {
                    // If the destination lookup returned the origin turn itself, a new turn is
                    // opened on the destination register for nroUsuario and the entry is linked to
                    // that turn instead.
                    axc.NROMOV_ = AbrirTurnoCaja(nroCajaDest, nroUsuario);
                }
                else
                {
                    axc.NROMOV_ = movCajaDestino.NROMOV_;
                }
                // The reused ASIXCAJA object now carries the destination turn, so the second
                // Agregar records the link for the other side of the transfer.
                axc.ASIENT_ = pNumAsi;
                if (!axc.Agregar())
                {
                    throw new Exception("Error al generar asxcaj destino");
                }

                //Crear Det Asi
                DETASIENTOS det = new DETASIENTOS(Environment) { NUMERO_ = pNumAsi, REGLON_ = 0 };
                decimal debe = 0;
                decimal haber = 0;

                // Collects cheque and coupon lines as they are written, keeping the line number
                // each was posted on. They are marked only after the entry has been checked to
                // balance.
                DataTable dtPuntearMovVal = new DataTable();
                dtPuntearMovVal.Columns.Add("FormaPago", Type.GetType("System.Decimal"));
                dtPuntearMovVal.Columns.Add("NumIntCheCuota", Type.GetType("System.Decimal"));
                dtPuntearMovVal.Columns.Add("Estado", Type.GetType("System.Decimal"));
                dtPuntearMovVal.Columns.Add("ReglonMovEfectivo", Type.GetType("System.Decimal"));

                foreach (DataRow fila in dtDetTrasp.Rows)
                {
                    det.REGLON_++;
                    det.CUENTA_ = fila["CUENTA"].ToString();
                    det.CENCOS_ = FuncionesComunes.NNInt16(fila["CENCSO"]);
                    // Sign rule: positive DIFERE gives a credit and negative a debit; with DIFERE
                    // 0, positive IMPORTE is a debit. Example: DIFERE 250 gives 250 "H".
                    if (FuncionesComunes.NNDecimal(fila["DIFERE"]) != 0)//tengo la resta, si es mayor a cero es haber y si es menor que cero debe
                    {
                        det.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(fila["DIFERE"]));
                        det.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(fila["DIFERE"]) > 0, "H", "D").ToString();
                        // Only lines posted through DIFERE with form of payment 2 (cheques) or 3
                        // (coupons) are queued for marking; rows using IMPORTE never are.
                        if (FuncionesComunes.NNInt32(fila["FORMPAGO"]) == 2 || FuncionesComunes.NNInt32(fila["FORMPAGO"]) == 3)
                        {
                            DataRow NewRow = dtPuntearMovVal.NewRow();
                            NewRow["FormaPago"] = fila["FORMPAGO"];
                            NewRow["NumIntCheCuota"] = fila["NUMINT"];
                            NewRow["Estado"] = fila["ESTADO"];
                            // Stores the line number just assigned so the cheque or coupon
                            // movement can reference the exact line of the entry.
                            NewRow["ReglonMovEfectivo"] = det.REGLON_;
                            dtPuntearMovVal.Rows.InsertAt(NewRow, dtPuntearMovVal.Rows.Count);
                            dtPuntearMovVal.AcceptChanges();
                        }
                    }
                    else
                    {
                        det.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(fila["IMPORTE"]));
                        det.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(fila["IMPORTE"]) > 0, "D", "H").ToString();
                    }
                    det.OBSERV_ = fila["OBSERV"].ToString();
                    if (FuncionesComunes.NNInt32(fila["MUESTAMONEDA"]) == 1)
                    {
                        if (FuncionesComunes.NNInt32(fila["MONEDA"]) != 1)
                        {
                            det.TASA_ = ObtenerTasa(FuncionesComunes.NNInt32(fila["MONEDA"]));
                        }
                        else
                        {
                            det.TASA_ = 1;
                        }
                    }
                    if (!det.Agregar())
                    {
                        throw new Exception("Error al generar Det Asi ");
                    }
                    if (det.TIPO_ == "D") { debe += det.MONTO_; }
                    else { haber += det.MONTO_; }
                }

                //Validar
                debe = Math.Round(debe, 2);
                haber = Math.Round(haber, 2);
                if (debe != haber)
                {
                    throw new Exception("No se puede generar Asi. Debe y Haber no coinciden");
                }

                // Marking happens after the balance check, so an unbalanced entry throws before
                // any cheque or coupon movement is added.
                if (dtPuntearMovVal.Rows.Count > 0)
                {
                    //Marcar Efectivo en las Tablas
                    MOVCHEQUES3 mc3 = new MOVCHEQUES3(Environment);
                    MOVCUPONES muc = new MOVCUPONES(Environment);
                    foreach (DataRow fila in dtPuntearMovVal.Rows)
                    {
                        // A cheque movement is tied to nroTurnoDest when one was given, otherwise
                        // to the destination turn in the link object.
                        if (FuncionesComunes.NNInt32(fila["FormaPago"]) == 2)//Cheques para marcar en efectivo
                        {
                            mc3.NUMINT_ = FuncionesComunes.NNInt32(fila["NumIntCheCuota"]);
                            mc3.FECHA_ = DateTime.Now;
                            mc3.ASIENT_ = pNumAsi;
                            mc3.REGLON_ = FuncionesComunes.NNInt16(fila["ReglonMovEfectivo"]);
                            mc3.ESTADO_ = FuncionesComunes.NNInt16(fila["Estado"]);
                            //si pongo la caja de destino (que es cambio) como NroCaja, el ultimo cierre de caja no me lo toma para cerrarlo
                            if (nroTurnoDest != 0) mc3.CAJA_ = nroTurnoDest;
                            else mc3.CAJA_ = axc.NROMOV_;
                            if (!mc3.Agregar())
                            {
                                throw new Exception("Error al Punter MOVCHEQUES3");
                            }
                        }
                        // Coupon movements always take the destination turn held in the link
                        // object.
                        if (FuncionesComunes.NNInt32(fila["FormaPago"]) == 3)//Cupones para marcar en efectivo
                        {
                            muc.NUMINT_ = FuncionesComunes.NNInt32(fila["NumIntCheCuota"]);
                            muc.FECHA_ = DateTime.Now;
                            muc.ASIENT_ = pNumAsi;
                            muc.REGLON_ = FuncionesComunes.NNInt16(fila["ReglonMovEfectivo"]);
                            muc.ESTADO_ = FuncionesComunes.NNInt16(fila["Estado"]);
                            muc.CAJA_ = axc.NROMOV_;
                            if (!muc.Agregar())
                            {
                                throw new Exception("Error al Punter MOVCUPONES");
                            }
                        }
                    }
                }


                //Grabacion Tran
                Environment.GraboTran("EC", "E", poAsi.ASIDEP_, poAsi.NUMERO_, "", FuncionesComunes.NNInt32(FuncionesComunes.IIf(!poAsi.PRESUP_, 0, 1)), FuncionesComunes.Trim(poAsi.CONCEP_), 0, 0);
                // GraboTran above records the entry with flag 1 for budget entries and 0
                // otherwise, using the trimmed concept; the commit happens only if this call
                // started the transaction.
                if (!yaTenia) Environment.DB.FinTransaccion();
                return pNumAsi;
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw new Exception("Error al GrabarTraspaso: ", ex);
            }
        }

        /// <summary>
        /// Returns the highest turn number among open turns (FECCIE null). It filters by register
        /// when nroCaja is above 0, and by the current user when the permission check applies and
        /// the user is not root.
        /// </summary>
        public int ObtenerTurnoCajaAbierta(int nroCaja = 0, bool conControlPermiso = true)
        {
            string oSql = "SELECT MAX(NROMOV) AS MAXIMO FROM MOVCAJAS WHERE (FECCIE IS NULL) " + FuncionesComunes.IIf(nroCaja > 0, " AND  NROCAJ= " + Environment.DB.GP() + "NROCAJ ", " ").ToString();
            // Root users skip the user filter even with conControlPermiso true, so they can get
            // turns opened by anyone.
            if (conControlPermiso && !Environment.Usuario.ESROOT_) oSql += " AND (USUARI = " + Environment.DB.GP() + "USUARI ) ";
            oSql += ";";
            // Both parameters are always bound, even when the built SQL leaves out the matching
            // condition.
            Environment.DB.ClearAllParameters();
            Environment.DB.AddParameter("USUARI", Environment.Usuario.NUMERO_);
            Environment.DB.AddParameter("NROCAJ", nroCaja);
            return Environment.DB.GetNumber(oSql);
        }
        #endregion
    }
}
