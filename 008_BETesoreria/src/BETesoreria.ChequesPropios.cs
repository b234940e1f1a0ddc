/*
 * Handles bank movements and own cheques in the treasury layer. It deletes a bank movement
 * together with its cheque and ledger rows, and looks up the ledger accounts linked to an own
 * cheque. It also changes, annuls and recovers own cheques, searches them with a filter
 * dictionary, builds a report data set, saves bank reconciliation and records bank movements with
 * their accounting entry. Every method that writes opens a transaction on Environment.DB and
 * builds its entity objects on that same Environment, so the rows each method touches are
 * committed or rolled back together. Failures come back either as false with a ref message, as
 * null, or as a rethrown exception, depending on the method.
 */
using System;
using System.Collections.Generic;
using System.Data;

using SylaVel;

using BE_Contabilidad;


using Comunes;
namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        #region MovBancos


        /// <summary>
        /// Removes the rows tied to the selected movement; TIPMOV decides how wide the removal is.
        /// Any failed Eliminar is turned into an exception, so every failure goes through the
        /// single catch, which rolls back and returns false; strErr keeps the text from the
        /// Eliminar that failed.
        /// </summary>
        public bool EliminarMovimiento(DataRow drMovSel, ref string strErr)
        {
            try
            {
                MOVBANCOS movBanco = new MOVBANCOS(Environment);
                CHEQUES3 chequeTer = new CHEQUES3(Environment);
                DETASIENTOS detAsiento = new DETASIENTOS(Environment);
                ASIENTOS asiento = new ASIENTOS(Environment);
                MOVCHEQUES3 movChequeTer = new MOVCHEQUES3(Environment);

                // The transaction starts before any delete, so a failure in a later step also
                // undoes the deletes already done.
                Environment.DB.InicioTransaccion();
                Environment.DB.ClearAllParameters();
                // These named parameters are set once on the shared DB object and feed only the
                // @-parameterized statements below; the statements built by concatenation take
                // their values straight from the detail rows.
                Environment.DB.AddParameter("NUMERO", drMovSel["NUMERO"]);
                Environment.DB.AddParameter("ASIENT", drMovSel["ASIENT"]);
                Environment.DB.AddParameter("REGLON", drMovSel["REGLON"]);
                Environment.DB.AddParameter("REGLONSIG", FuncionesComunes.NNInt32(drMovSel["NUMERO"]) + 1);

                // For any TIPMOV other than 4, only the cheque movements and ledger lines of this
                // one ASIENT/REGLON are removed. TIPMOV 4 instead clears the whole entry,
                // including its sibling detail lines.
                if (FuncionesComunes.NNInt32(drMovSel["TIPMOV"]) != 4)
                {
                    if (!movChequeTer.Eliminar("DELETE FROM MOVCHEQUES3 WHERE ASIENT=@ASIENT AND REGLON=@REGLON", false, ref strErr))
                        throw new Exception("No se pudo eliminar los movimientos de cheques de tercero: " + strErr);

                    if (!detAsiento.Eliminar("DELETE FROM DETASIENTOS WHERE ASIENT=@ASIENT AND REGLON=@REGLON", false, ref strErr))
                        throw new Exception("No se pudo eliminar el asiento relacionado: " + strErr);
                }
                else
                {
                    // Reads the other detail lines of the same entry and movement number, skipping
                    // the selected line, ordered by REGLON so they are processed in line order.
                    string sql = "SELECT REGLON, CHEQUE,NUMERO,NROCHE,ASIENT FROM DETMOVBANCOS WHERE ASIENT=@ASIENT AND NUMERO=@NUMERO AND REGLON<>@REGLON ORDER BY REGLON";
                    DataTable dt = Environment.Query(sql);
                    if (dt.Rows.Count > 0)
                    {
                        foreach (DataRow dr in dt.Rows)
                        {
                            // A nonzero CHEQUE marks a line that has its own bank movement: that
                            // MOVBANCOS row is matched using the line's NUMERO as ASIENT and its
                            // CHEQUE value as TIPMOV.
                            if (FuncionesComunes.NNInt32(dr["CHEQUE"]) != 0)
                            {
                                if (!movBanco.Eliminar("DELETE FROM MOVBANCOS WHERE ASIENT=" + FuncionesComunes.NNString(dr["NUMERO"]) + " AND REGLON=" + FuncionesComunes.NNString(dr["REGLON"]) + " AND TIPMOV=" + FuncionesComunes.NNString(dr["CHEQUE"]), false, ref strErr))
                                    throw new Exception("No se pudo eliminar el movimiento contra cheque propio : " + strErr);

                                if (!chequeTer.Eliminar("DELETE FROM CHEQUE3 WHERE NUMERO=" + FuncionesComunes.NNString(dr["NROCHE"]), false, ref strErr))
                                    throw new Exception("No se pudo eliminar el cheque propio : " + strErr);
                            }
                            // Checked separately from CHEQUE, so one detail line can trigger both
                            // deletes.
                            if (FuncionesComunes.NNInt32(dr["NROCHE"]) != 0)
                            {
                                if (!movChequeTer.Eliminar("DELETE FROM MOVBANCOS WHERE ASIENT=" + FuncionesComunes.NNString(dr["ASIENT"]) + " AND NUMERO=" + FuncionesComunes.NNString(dr["NROCHE"]), false, ref strErr))
                                    throw new Exception("No se pudo eliminar los movimientos de cheque : " + strErr);
                            }
                        }
                    }


                    // After the per-line cleanup, all cheque movements and ledger lines of the
                    // entry are deleted, and then the entry header. The header goes last, after
                    // its detail rows are gone.
                    if (!movChequeTer.Eliminar("DELETE FROM MOVCHEQUES3 WHERE ASIENT=@ASIENT", false, ref strErr))
                        throw new Exception("No se pudo eliminar los movimientos de cheques de tercero: " + strErr);

                    if (!detAsiento.Eliminar("DELETE FROM DETASIENTOS WHERE ASIENT=@ASIENT", false, ref strErr))
                        throw new Exception("No se pudo eliminar el asiento relacionado: " + strErr);

                    if (!asiento.Eliminar("DELETE FROM ASIENTOS WHERE ASIENT=@ASIENT", false, ref strErr))
                        throw new Exception("No se pudo eliminar el asiento: " + strErr);
                }
                // The log text joins entry and line with a slash; ASIENT 12 and REGLON 3 give
                // "12/3".
                Environment.GrabarLog("EliminarCuentaObras", "El Fondo Comun " + FuncionesComunes.NNString(drMovSel["ASIENT"]) + "/" + FuncionesComunes.NNString(drMovSel["REGLON"]), 0, "");
                Environment.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                // Any failure, including the ones raised for a false Eliminar above, ends here and
                // undoes every delete made in this call.
                Environment.DB.RollbackTransaccion();
                return false;
            }
        }

        #endregion MovBancos



        #region ChequesPropios

        /// <summary>
        /// Walks from the cheque to its chequebook (CHEQUESPRO.CHEQUE = CHEQUERAS.NUMERO), then to
        /// the current account (CHEQUERAS.CTACTE = DETCUENT.NUMERO), and returns DETCUENT.CUENTA
        /// through GetNumber. Any exception is rethrown with a prefixed message.
        /// </summary>
        public Int32 ConsultarCtaCteChequesPropios(int nroChequera, int nroCheque)
        {

            try
            {
                string sql = "SELECT C.CUENTA FROM DETCUENT C "
                    + "INNER JOIN  CHEQUERAS H ON C.NUMERO=H.CTACTE "
                    + "INNER JOIN  CHEQUESPRO P ON P.CHEQUE=H.NUMERO "
                    + "WHERE P.NUMERO=" + nroCheque.ToString() + " AND H.NUMERO=" + nroChequera.ToString();

                return Environment.DB.GetNumber(sql);

            }
            catch (Exception ex)
            {
                throw new Exception("Error al obtener la cuenta contable de la cta. cte.: " + ex.Message);
            }
        }

        /// <summary>
        /// Resolves the ledger account of a bank movement line: DETMOVBANCOS.TIPMOV is joined to
        /// CODBANCOS.NUMERO, and CUENTA is read as text for the given ASIENT and REGLON.
        /// </summary>
        public String ConsultarCtaBancoChequesPropios(int nroAsiento, Int16 nroReglon)
        {

            try
            {
                string sql = "SELECT B.CUENTA FROM DETMOVBANCOS D "
                    + "INNER JOIN  CODBANCOS B ON D.TIPMOV=B.NUMERO "
                    + "WHERE D.ASIENT=" + nroAsiento.ToString() + " AND D.REGLON=" + nroReglon.ToString();

                return Environment.DB.GetString(sql);

            }
            catch (Exception ex)
            {
                throw new Exception("Error al obtener la cuenta contable de la cta. cte.: " + ex.Message);
            }
        }



        /// <summary>
        /// Returns false without querying when no object is given or its NUMERO_ is 0. Otherwise it
        /// stores into the caller's object the ASIENT of the cheque's movement with ESTADO other
        /// than 7, then returns that object's Validar result. The parameter is ref, so the caller
        /// keeps the ASIENT_ that was set.
        /// </summary>
        public Boolean ValidarUltimoEstadoChequePropio(ref MOVCHEQUESPRO movCheqP)
        {
            try
            {
                Boolean Validado = false;
                if (movCheqP == null || movCheqP.NUMERO_ == 0)
                    return false;

                // Retorna el numero de asiento
                movCheqP.ASIENT_ = Environment.DB.GetNumber("select ASIENT FROM MOVCHEQUESPRO WHERE CHEQUE=" + movCheqP.CHEQUE_.ToString() + " AND NUMERO=" + movCheqP.NUMERO_.ToString() + " AND ESTADO<>7");
                Validado = movCheqP.Validar();
                return Validado;
            }
            catch (Exception ex)
            {
                throw new Exception("Error en el estado de ultimo asiento bancario cheque propio: " + ex.Message);
            }
        }


        /// <summary>
        /// Same as the overload below, but the failure reason is dropped.
        /// </summary>
        public Boolean ModificarChequePropio(DataRow dr)
        {
            string motivo = string.Empty;
            return ModificarChequePropio(dr, ref motivo);
        }
        /// <summary>
        /// Writes the changed cheque row. The chequebook is checked first, using the row's CHEQUE
        /// column as the chequebook number. A failed check returns false with a fixed motivo before
        /// any transaction exists. A false Modificar puts its message into motivo and rolls back.
        /// An exception rolls back only if a transaction is open, then propagates.
        /// </summary>
        public Boolean ModificarChequePropio(DataRow dr, ref string motivo)
        {
            string nTabla = string.Empty;
            CHEQUESPRO cheq = new CHEQUESPRO(Environment);
            CHEQUERAS chequera = new CHEQUERAS(Environment);

            try
            {
                chequera.NUMERO_ = FuncionesComunes.NNInt16(dr["CHEQUE"]);
                // The cheque entity takes its field values from the whole DataRow, so the row must
                // carry the cheque's columns.
                cheq.SetProperty(dr);
                if (!(chequera.Validar()))
                {
                    motivo = "No se pudo validar la chequera del cheque";
                    return false;
                }
                // Opened only after validation, so the early return above leaves no transaction
                // open.
                Environment.DB.InicioTransaccion();

                if (!(cheq.Modificar(string.Empty, ref nTabla)))
                {
                    motivo = nTabla;
                    Environment.DB.RollbackTransaccion();
                    return false;
                }
                Environment.DB.FinTransaccion();

                return true;

            }
            catch (Exception ex)
            {
                if (Environment.DB.HayTransaccionActiva())
                    Environment.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// Builds one SQL query from the keys present in prmBusq; unknown keys are ignored and
        /// missing keys keep their empty or false defaults. NROCHEQ defaults to 0. Any exception
        /// makes the method return null, so callers must check for null before using the table.
        /// </summary>
        public DataTable ConsultarChequesPropios(Dictionary<string, object> prmBusq, Boolean TConta = false, Boolean ContaPresu = false)
        {
            try
            {
                Int32 nroChequera = 0;
                string strFiltro = string.Empty;
                string banco = string.Empty;
                string strFecha = string.Empty;
                string strFecVen = string.Empty;
                Boolean bConciliado = false;
                Boolean bDesconciliado = false;
                Boolean bchkFecEmi = false;
                Boolean bchkFecVen = false;
                string orderBy = string.Empty;
                string strBusq = string.Empty;

                foreach (string key in prmBusq.Keys)
                {
                    switch (key)
                    {
                        case "NROCHEQ":
                            nroChequera = FuncionesComunes.NNInt32(prmBusq[key]);
                            break;
                        case "ORDERBY":
                            // The ORDERBY value is upper-cased and ends up as the last clause of
                            // the query.
                            orderBy = "ORDER BY " + FuncionesComunes.NNString(prmBusq[key]).ToUpper() + " ";
                            break;
                        case "FECEMI":
                            // Only the date part is kept and wrapped in hash signs; the '/' in the
                            // .NET format string is the current culture's date separator.
                            strFecha = "#" + FuncionesComunes.NNDateTime(prmBusq[key]).Date.ToString("yyyy/MM/dd") + "#";
                            break;
                        case "BANCO":
                            banco = FuncionesComunes.NNString(prmBusq[key]).ToString();
                            break;
                        case "BUSQ":
                            strFiltro = "ORDER BY " + FuncionesComunes.NNString(prmBusq[key]) + " ";
                            break;
                        case "FECVEN":
                            strFecVen = "#" + FuncionesComunes.NNDateTime(prmBusq[key]).Date.ToString("yyyy/MM/dd") + "#";
                            break;
                        case "CONCI":
                            bConciliado = FuncionesComunes.NNBoolean(prmBusq[key]);
                            break;
                        case "CONCINO":
                            bDesconciliado = FuncionesComunes.NNBoolean(prmBusq[key]);
                            break;
                        case "CHKFECEMI":
                            bchkFecEmi = FuncionesComunes.NNBoolean(prmBusq[key]);
                            break;
                        case "CHKFECVEN":
                            bchkFecVen = FuncionesComunes.NNBoolean(prmBusq[key]);
                            break;
                    }
                }
                // With CONCI true, the query also joins MOVBANCOS and DETMOVBANCOS through the
                // movement's ASIENT/REGLON and returns CONCILIADO (null read as 0). It filters
                // CONCILIADO=1, or 0 when CONCINO is also true, and BANCO filters IBAN. Without
                // CONCI, a constant 'False' column is returned and BANCO filters
                // MOVCHEQUESPRO.FEULCON as a date literal. In both forms the date column is
                // CHEQUESPRO.FECHA if CHKFECEMI is set, else CHEQUESPRO.FECVEN if CHKFECVEN is
                // set, else MOVCHEQUESPRO.FECHA, and that same column is compared with both FECEMI
                // and FECVEN. Example: FECEMI given and only CHKFECVEN true yields "AND
                // CHEQUESPRO.FECVEN=#...#". "AND PRESUP=0" is added unless both TConta and
                // ContaPresu are true.
                if (bConciliado)
                {
                    strBusq = "SELECT DISTINCT CHEQUESPRO.*,ISNULL(DETMOVBANCOS.CONCILIADO,0) CONCILIADO,'' FROM ((((CHEQUESPRO INNER JOIN MOVCHEQUESPRO ON CHEQUESPRO.CHEQUE=MOVCHEQUESPRO.CHEQUE AND CHEQUESPRO.NUMERO=MOVCHEQUESPRO.NUMERO) LEFT JOIN CODBANCOS ON CHEQUESPRO.CHEQUE=CODBANCOS.NUMERO) INNER JOIN MOVBANCOS ON MOVBANCOS.ASIENT=MOVCHEQUESPRO.ASIENT AND MOVBANCOS.REGLON=MOVCHEQUESPRO.REGLON) INNER JOIN DETMOVBANCOS ON MOVBANCOS.ASIENT=DETMOVBANCOS.ASIENT AND MOVBANCOS.NUMERO=DETMOVBANCOS.NUMERO WHERE CHEQUESPRO.CHEQUE=" + nroChequera.ToString() + (!string.IsNullOrEmpty(banco) ? " AND IBAN=" + banco : string.Empty) + " AND DETMOVBANCOS.CONCILIADO=" + FuncionesComunes.NNString((FuncionesComunes.IIf(bDesconciliado, "0", "1"))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(strFecha), " AND " + FuncionesComunes.NNString((FuncionesComunes.IIf(bchkFecEmi, "CHEQUESPRO.FECHA", FuncionesComunes.IIf(bchkFecVen, "CHEQUESPRO.FECVEN", "MOVCHEQUESPRO.FECHA")))) + "=" + strFecha, string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(strFecVen), " AND " + FuncionesComunes.NNString((FuncionesComunes.IIf(bchkFecEmi, "CHEQUESPRO.FECHA", FuncionesComunes.IIf(bchkFecVen, "CHEQUESPRO.FECVEN", "MOVCHEQUESPRO.FECHA")))) + "=" + strFecVen, string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(strFiltro), " AND " + strFiltro, string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(ContaPresu && TConta, string.Empty, " AND PRESUP=0"))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(orderBy), " " + orderBy, string.Empty))) + " ";
                }
                else
                {
                    strBusq = "SELECT DISTINCT CHEQUESPRO.*,'False','' FROM ((CHEQUESPRO INNER JOIN MOVCHEQUESPRO ON CHEQUESPRO.CHEQUE=MOVCHEQUESPRO.CHEQUE AND CHEQUESPRO.NUMERO=MOVCHEQUESPRO.NUMERO) LEFT JOIN CODBANCOS ON CHEQUESPRO.CHEQUE=CODBANCOS.NUMERO) WHERE CHEQUESPRO.CHEQUE=" + nroChequera.ToString() + " " + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(banco), " AND MOVCHEQUESPRO.FEULCON=#" + banco + "#", string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(strFecha), " AND " + FuncionesComunes.NNString((FuncionesComunes.IIf(bchkFecEmi, "CHEQUESPRO.FECHA", FuncionesComunes.IIf(bchkFecVen, "CHEQUESPRO.FECVEN", "MOVCHEQUESPRO.FECHA")))) + "=" + strFecha, string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(strFecVen), " AND " + FuncionesComunes.NNString((FuncionesComunes.IIf(bchkFecEmi, "CHEQUESPRO.FECHA", FuncionesComunes.IIf(bchkFecVen, "CHEQUESPRO.FECVEN", "MOVCHEQUESPRO.FECHA")))) + "=" + strFecVen, string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(strFiltro), " AND " + strFiltro, string.Empty))) + FuncionesComunes.NNString((FuncionesComunes.IIf(ContaPresu && TConta, string.Empty, " AND PRESUP=0"))) + FuncionesComunes.NNString((FuncionesComunes.IIf(!string.IsNullOrEmpty(orderBy), " " + orderBy, string.Empty))) + " ";

                }
                return Environment.Query(strBusq);
            }
            catch (Exception)
            {
                return null;
            }
        }


        /// <summary>
        /// Consulta el movimiento de un cheque propio
        /// </summary>
        public DataTable ConsultarMovChequesPropios(int nroChequera, long nroCheque)
        {
            try
            {
                string sql = string.Empty;
                // The LEFT JOINs keep the cheque even if it has no movement or bank code. When the
                // cheque's FECHA equals the movement's FULTES, EXT and EXTBAN are returned;
                // otherwise EST and ESTBAN are returned under those same names, with nulls shown
                // as empty text. A cheque with several movements yields several rows.
                sql = "SELECT CHEQUESPRO.CHEQUE,NUMERO,CHEQUESPRO.FECHA,CHEQUESPRO.FECVEN,CHEQUESPRO.MONTO,TITULA," +
                                "CHEQUESPRO.CODIGO,CODBANCOS.DESCRIP,(CASE WHEN CHEQUESPRO.FECHA=MOVCHEQUESPRO.FULTES THEN ISNULL(EXT,'') ELSE ISNULL(EST,'') END) EXT," +
                                "CHEQUESPRO.TIPENTI,(CASE WHEN CHEQUESPRO.FECHA=MOVCHEQUESPRO.FULTES THEN ISNULL(EXTBAN,'') ELSE ISNULL(ESTBAN,'') END) EXTBAN,CHEQUESPRO.FECHA RFECHA FROM CHEQUESPRO " +
                                "LEFT JOIN MOVCHEQUESPRO ON CHEQUESPRO.NUMERO=MOVCHEQUESPRO.NUMERO AND CHEQUESPRO.CHEQUE=MOVCHEQUESPRO.CHEQUE LEFT JOIN " +
                                "CODBANCOS ON CHEQUESPRO.CODIGO=CODBANCOS.NUMERO WHERE CHEQUESPRO.CHEQUE=" + nroChequera.ToString() + " AND CHEQUESPRO.NUMERO=" + nroCheque.ToString();

                return Environment.Query(sql);
            }
            catch (Exception)
            {
                // Any query error is returned as null rather than an exception.
                return null;
            }
        }



        /// <summary>
        /// Same as the overload below, but the failure reason is dropped.
        /// </summary>
        public Boolean AnularChequePropio(Int32 nroChequera, long nroCheque)
        {
            string motivo = string.Empty;
            return AnularChequePropio(nroChequera, nroCheque, ref motivo);
        }
        /// <summary>
        /// Records an own cheque as annulled in one transaction. It creates a blank cheque row when
        /// no matching ENTIDADES row exists, creates an accounting entry when the NUMERO_ -1 entry
        /// does not validate, and always adds an Anulado movement. A false Agregar puts its message
        /// into motivo and rolls back. Any exception rolls back and returns false with motivo left
        /// unchanged.
        /// </summary>
        public Boolean AnularChequePropio(Int32 nroChequera, long nroCheque, ref string motivo)
        {
            string nTabla = string.Empty;
            CHEQUESPRO cheq = new CHEQUESPRO(Environment);
            MOVCHEQUESPRO movCheq = new MOVCHEQUESPRO(Environment);
            ASIENTOS asiento = new ASIENTOS(Environment);
            DETASIENTOS detasiento = new DETASIENTOS(Environment);

            try
            {
                Environment.DB.InicioTransaccion();

                // CLAENT and NUMENT are matched against the chequebook and cheque numbers, among
                // rows with EXISTE=1.
                string sql = "SELECT CONTAB FROM ENTIDADES WHERE EXISTE=1 AND CLAENT=" + nroChequera.ToString() + " AND NUMENT=" + nroCheque.ToString();
                DataTable dtConCheque = Environment.Query(sql);
                if (dtConCheque.Rows.Count == 0) // El cheque no fue conciliado
                {
                    // Agrego el cheque 
                    cheq.CHEQUE_ = Convert.ToInt16(nroChequera);
                    // The blank cheque is dated today for both issue and due date, with amount 0
                    // and an empty holder. Convert.ToInt16 and Convert.ToInt32 throw
                    // OverflowException for values out of range (for example a chequebook of
                    // 40000), which the catch turns into false.
                    cheq.NUMERO_ = Convert.ToInt32(nroCheque);
                    cheq.FECHA_ = DateTime.Now.Date;
                    cheq.FECVEN_ = DateTime.Now.Date;
                    cheq.MONTO_ = 0.0M;
                    cheq.TITULA_ = string.Empty;
                    if (!(cheq.Agregar(false, ref nTabla)))
                    {
                        motivo = nTabla;
                        Environment.DB.RollbackTransaccion();
                        return false;
                    }
                }

                // Agrego el movimiento contable
                asiento.NUMERO_ = -1;
                // The header and the detail line are written only when Validar on NUMERO_ -1
                // returns false; otherwise the movement below is added without a new entry.
                if (!asiento.Validar())
                {
                    // Selecciona el ultimo registro de Parámetros
                    if (!(Environment.SetearParametro("NΣ USAR ΣΣΣ PARΣΣΣ FECHASΣΣΣ")))
                    {
                        motivo = "No se pudieron setear los parámetros requeridos";
                        Environment.DB.RollbackTransaccion();
                        return false;
                    }

                    // The entry date comes from Parametro.FECHA1_, loaded by the SetearParametro
                    // call above, while FECING records today. The remaining header values are
                    // fixed for every annulment and the responsible user is the one logged in.
                    asiento.FECHA_ = (Environment.Parametro.FECHA1_);
                    asiento.CONCEP_ = "CHEQUE ANULADO";
                    asiento.TIPO_ = 1;
                    asiento.OCULTA_ = true;
                    asiento.DEPOSI_ = 1;
                    asiento.ASIDEP_ = 1;
                    asiento.ASINUM_ = -1;
                    asiento.RESPON_ = Environment.Usuario.NUMERO_;
                    asiento.UNINEG_ = 1;
                    asiento.FECING_ = DateTime.Now.Date;
                    asiento.PRESUP_ = false;
                    if (!asiento.Agregar(false, ref nTabla))
                    {
                        motivo = nTabla;
                        Environment.DB.RollbackTransaccion();
                        return false;
                    }


                    // Consulto la cuenta contable del banco
                    sql = "SELECT CLAENT,NUMENT FROM ENTIDADES WHERE EXISTE=1";
                    DataTable dtCuentaBco = Environment.Query(sql);
                    // The zero-amount debit line (REGLON 1, TIPO "D") is added only when the
                    // EXISTE=1 query returns rows, and it reads the first row.
                    if (dtCuentaBco.Rows.Count > 0)
                    {

                        detasiento.NUMERO_ = -1;
                        detasiento.REGLON_ = 1;
                        detasiento.CUENTA_ = FuncionesComunes.NNString(dtCuentaBco.Rows[0]["CUENTA"]);
                        detasiento.TIPO_ = "D";
                        detasiento.MONTO_ = 0;
                        detasiento.OBSERV_ = string.Empty;
                        detasiento.CENCOS_ = 1;
                        detasiento.CENCOS_ = 1;
                        detasiento.TASA_ = 1;
                        if (!detasiento.Agregar(false, ref nTabla))
                        {
                            motivo = nTabla;
                            Environment.DB.RollbackTransaccion();
                            return false;
                        }

                    }
                }

                // The movement is tied to ASIENT_ -1, REGLON 1, with state Anulado and today's
                // date, whether or not an entry was created above.
                movCheq.ASIENT_ = -1;
                movCheq.REGLON_ = 1;
                movCheq.CHEQUE_ = Convert.ToInt16(nroChequera);
                movCheq.NUMERO_ = Convert.ToInt32(nroCheque);
                movCheq.ESTADO_ = (short)FuncionesComunes.EEstadosCheques.Anulado;
                movCheq.FECHA_ = DateTime.Now.Date;
                if (!movCheq.Agregar(false, ref nTabla))
                {
                    motivo = nTabla;
                    Environment.DB.RollbackTransaccion();
                    return false;
                }

                // The log call runs before the commit.
                Environment.GrabarLog("ProcesoEntregaEfectivo", "El cheque propio " + FuncionesComunes.NNString(nroChequera) + "/" + FuncionesComunes.NNString(nroCheque) + " FUE ANULADO - ", 0, "");
                Environment.DB.FinTransaccion();

                return true;

            }
            catch (Exception)
            {
                // The rollback is guarded because the catch may be reached with no transaction
                // open.
                if (Environment.DB.HayTransaccionActiva())
                    Environment.DB.RollbackTransaccion();
                return false;
            }

        }




        /// <summary>
        /// Same as the overload below, but the failure reason is dropped.
        /// </summary>
        public Boolean RecuperarChequePropio(Int32 nroChequera, long nroCheque)
        {
            string motivo = string.Empty;
            return RecuperarChequePropio(nroChequera, nroCheque, ref motivo);
        }
        /// <summary>
        /// Undoes an annulment in one transaction. It first validates and deletes the Anulado
        /// movement tied to ASIENT_ -1, then validates and deletes the cheque through the
        /// CHEQUESPRO entity. The movement goes first, before the cheque it refers to. Any failed
        /// step sets motivo, rolls back and returns false; an exception rolls back if a transaction
        /// is open and returns false.
        /// </summary>
        public Boolean RecuperarChequePropio(Int32 nroChequera, long nroCheque, ref string motivo)
        {
            string nTabla = string.Empty;
            CHEQUESPRO cheq = new CHEQUESPRO(Environment);
            MOVCHEQUESPRO movCheq = new MOVCHEQUESPRO(Environment);

            try
            {
                Environment.DB.InicioTransaccion();
                // Elimino el movimiento de cheque

                movCheq.ASIENT_ = -1; 
                movCheq.CHEQUE_ = Convert.ToInt16(nroChequera);
                movCheq.NUMERO_ = Convert.ToInt32(nroCheque);
                movCheq.ESTADO_ = (short)FuncionesComunes.EEstadosCheques.Anulado;
                // When no annulled movement matches, nothing is deleted and a fixed message is
                // returned.
                if (!movCheq.Validar())
                {
                    motivo = "No se pudo validar el estado del cheque";
                    Environment.DB.RollbackTransaccion();
                    return false;
                }
                // The recovery is logged before the deletes; a later failure still returns false.
                Environment.GrabarLog("RecuperarCheque", "El cheque propio " + FuncionesComunes.NNString(nroChequera) + "/" + FuncionesComunes.NNString(nroCheque) + " FUE RECUPERADO - ", 0, "");
                if (!movCheq.Eliminar(string.Empty, false , ref  nTabla))
                {
                    motivo = nTabla;
                    Environment.DB.RollbackTransaccion();
                    return false;
                }

                // Elimino el cheque
                cheq.CHEQUE_ = Convert.ToInt16(nroChequera);
                cheq.NUMERO_ = Convert.ToInt32(nroCheque);

                if (!cheq.Validar())
                {
                    motivo = "No se pudo validar el cheque";
                    Environment.DB.RollbackTransaccion();
                    return false;
                }
                if (!cheq.Eliminar(string.Empty, false, ref nTabla))
                {
                    motivo = nTabla;
                    Environment.DB.RollbackTransaccion();
                    return false;
                }
                Environment.DB.FinTransaccion();

                return true;
            }
            catch (Exception)
            {
                if (Environment.DB.HayTransaccionActiva())
                    Environment.DB.RollbackTransaccion();
                return false;
            }
        }

        #endregion


        #region ReportesCheqProp
        /// <summary>
        /// Returns a DataSet with two tables. CHEQUERAS holds the chequebook whose NUMERO equals
        /// tipoCheque. CHEQUE holds one row per selected BANCOS row, with the CFiscal and CFecha
        /// columns. If the chequebook exists, BANCOS is filtered by CODBCO equal to that NUMERO; if
        /// not, every bank row is returned. Errors are rethrown wrapped, with the original as the
        /// inner exception.
        /// </summary>
        public DataSet GetReportDataCheqProp(Int16 tipoCheque, Int32 cantidad = 1)
        {
            DataSet dsCheques = new DataSet();
            try
            {
                DataTable dtChequera = new DataTable();
                string sql = "SELECT * FROM CHEQUERAS WHERE NUMERO=" + tipoCheque.ToString();

                dtChequera = Environment.Query(sql);

                dtChequera.TableName = "CHEQUERAS";
                dsCheques.Tables.Add(dtChequera);

                DataTable dtCheques = new DataTable();
                // cantidad goes straight into the second REFRESH call; with the default of 1 it
                // reads "REFRESH(false,1) as CFecha".
                string compfija = "SELECT REFRESH(false,20) as CFiscal, REFRESH(false," + cantidad.ToString() + ") as CFecha "; // comfija
                string banco = string.Empty;
                if (dtChequera.Rows.Count > 0)
                {
                    banco = " FROM BANCOS WHERE CODBCO=" + FuncionesComunes.NNString(dtChequera.Rows[0]["NUMERO"]);
                }
                else
                {
                    banco = " FROM BANCOS ";
                }

                dtCheques = Environment.Query(compfija + banco);
                dtCheques.TableName = "CHEQUE";
                dsCheques.Tables.Add(dtCheques);
            }
            catch (Exception ex)
            {
                throw new Exception("No se pudo generar el reporte", ex);
            }
            return dsCheques;
        }

        #endregion


        /// <summary>
        /// Grabar conciliacion bancaria
        /// </summary>
        public void GrabarConciliacionBancaria(DataTable dtMovBancos, string NroCuenta = "", bool GraAsiCon = false)
        {
            BEContabilidad BEConta = new BEContabilidad(Environment);
            string strMensaje = string.Empty;

            try
            {
                // All rows share one transaction. A row that fails to validate or update throws,
                // which rolls back every row of the table, and the error is rethrown wrapped. Each
                // row must supply NUMERO, ASIENT, REGLON and CONCILIADO, plus FECCON and EXTCON
                // when it is reconciled.
                Environment.DB.InicioTransaccion();

                // Guardo los datos de la grilla de cuentas en CUENTAS
                foreach (DataRow drRow in dtMovBancos.Rows)
                {
                    MOVBANCOS movBanco = new MOVBANCOS(Environment)
                    {
                        NUMERO_ = FuncionesComunes.NNInt16(drRow["NUMERO"]),
                        ASIENT_ = FuncionesComunes.NNInt32(drRow["ASIENT"]),
                        REGLON_ = FuncionesComunes.NNInt16(drRow["REGLON"]),

                    };
                    if (!movBanco.Validar())
                    {
                        throw new Exception("No se pudo validar el movimiento bancario");
                    }

                    // Definir que campos modificar 
                    Boolean Conciliado = FuncionesComunes.NNBoolean(drRow["CONCILIADO"]);
                    // A reconciled row derives MESCON and ANICON from FECCON, so a date in March
                    // gives MESCON 3 and ANICON that year. An unreconciled row resets the date to
                    // DateTime.MinValue, month and year to 0, and the statement to empty.
                    if (Conciliado)
                    {
                        movBanco.FECCON_ = FuncionesComunes.NNDate(drRow["FECCON"]);
                        movBanco.MESCON_ = FuncionesComunes.NNInt16(movBanco.FECCON_.Month);
                        movBanco.ANICON_ = FuncionesComunes.NNInt16(movBanco.FECCON_.Year);
                        movBanco.EXTCON_ = FuncionesComunes.NNString(drRow["EXTCON"]);
                    }
                    else
                    {
                        movBanco.FECCON_ = new DateTime();
                        movBanco.MESCON_ = 0;
                        movBanco.ANICON_ = 0;
                        movBanco.EXTCON_ = string.Empty;
                    }
                    
                   
                    if (!movBanco.Modificar(string.Empty, ref strMensaje))
                    {
                        throw new Exception("No se pudo modificar el estado conciliado: " + strMensaje);
                    }

                    // Generar Asientos contables para los meses subsiguiente
                    if (GraAsiCon)
                    {
                        // The account entries run only when GraAsiCon is set and TIPMOV_ is 10. A
                        // reconciled line with NRC 0 gets a new entry, built by
                        // BEConta.GrabarAsientoConciliacion from the first detail row of the
                        // movement; a 0 result aborts the whole batch. Any other case falls to the
                        // else branch, where only an unreconciled TIPMOV 10 line with a nonzero
                        // NRC has its entry removed. A reconciled line with TIPMOV 5, for example,
                        // does nothing.
                        if (Conciliado && movBanco.TIPMOV_ == 10) // Alta
                        {
                            // The DB parameter collection is shared, so it is cleared and refilled
                            // for each row before the NRC lookup.
                            Environment.DB.ClearAllParameters();
                            Environment.DB.AddParameter("NUMERO", movBanco.NUMERO_);
                            Environment.DB.AddParameter("ASIENT", movBanco.ASIENT_);
                            Environment.DB.AddParameter("REGLON", movBanco.REGLON_);
                            int nroMovCont = Environment.DB.GetNumber("SELECT NRC FROM DETMOVBANCOS WHERE NUMERO=@NUMERO AND ASIENT=@ASIENT AND REGLON=@REGLON");
                            if (nroMovCont == 0)
                            {
                                // Consulto el asiento ppal
                                string sql = "SELECT *,0 AS DEBE,0 AS HABER FROM DETMOVBANCOS WHERE NUMERO=@NUMERO AND ASIENT=@ASIENT";
                                DataTable dtDatos = Environment.Query(sql);
                                if (dtDatos.Rows.Count > 0)
                                {
                                    DataRow row = dtDatos.Rows[0];
                                    string strObserv = "CONCILIADO CON MOVIMIENTO ORIGINAL: " + FuncionesComunes.NNString(row["CONCEP"]);
                                    ASIENTOS asiento = new ASIENTOS(Environment)
                                    {
                                        FECHA_ = movBanco.FECCON_,
                                        CONCEP_ = strObserv.Substring(0, Math.Min(250, strObserv.Length)),
                                        TIPO_ = FuncionesComunes.NNInt16(row["TIPOCON"]),
                                        OCULTA_ = FuncionesComunes.NNBoolean(drRow["OCULTA"]),
                                        UNINEG_ = FuncionesComunes.NNInt16(drRow["UNINEG"]),
                                        PRESUP_ = FuncionesComunes.NNBoolean(drRow["PRESUP"]),
                                        SUBTIP_ = FuncionesComunes.NNInt16(drRow["SUBTIPO"])
                                    };
                                    Int64 nroAsiento = BEConta.GrabarAsientoConciliacion(row, FuncionesComunes.NNInt32(movBanco.NUMERO_), NroCuenta);
                                    if (nroAsiento == 0)
                                    {
                                        throw new Exception("No se pudo obtener el número de asiento");
                                    }
                                    Environment.GrabarLog("GrabarConcBancaria", "Se generó el asiento: ", nroMovCont, string.Empty);
                                }
                            }
                        }
                        else // Baja
                        {
                            if (movBanco.TIPMOV_ == 10 )
                            {
                               // Obtengo el nro de mov. conta del movimiento concilliado 
                                Environment.DB.ClearAllParameters();
                                // The parameters are refilled here as in the reconciled branch,
                                // since each row starts from a clean collection.
                                Environment.DB.AddParameter("NUMERO", movBanco.NUMERO_);
                                Environment.DB.AddParameter("ASIENT", movBanco.ASIENT_);
                                Environment.DB.AddParameter("REGLON", movBanco.REGLON_);
                                int nroMovCont = Environment.DB.GetNumber("SELECT NRC FROM DETMOVBANCOS WHERE NUMERO=@NUMERO AND ASIENT=@ASIENT AND REGLON=@REGLON");
                                if (nroMovCont != 0)
                                { 
                                    // Eliminar Asiento
                                    BEConta.EliminarAsientoConciliacion(FuncionesComunes.NNInt32(movBanco.NUMERO_), movBanco.ASIENT_, FuncionesComunes.NNInt32(movBanco.REGLON_), nroMovCont);
                                }
                            }

                        }
                    }
                }

                Environment.DB.FinTransaccion();
            }
            catch (Exception ex)
            {
                // Undoes every row already updated in this call.
                Environment.DB.RollbackTransaccion();
                throw new Exception("No se pudo registrar la conciliación bancaria",ex); 
            }
        }

        /// <summary>
        /// Same as the overload below with NroMovT 0, so no ASIXCAJA link is written.
        /// </summary>
        public long GrabarMovBancos(DataTable dtLocal, ref MOVBANCOS MovBanco, ref MOVBANCOS ContraMov)
        {
            int NroMovT = 0;
            return GrabarMovBancos(dtLocal, ref MovBanco, ref ContraMov, ref NroMovT);
        }
        /// <summary>
        /// Writes a bank movement and its accounting entry in one transaction and returns the new
        /// entry number. The movement code is validated first. For codes flagged AFEIVA_ or
        /// LIBIVA_, the entry date is clamped into the FECHA1..FECHA2 range from PARAMETROS. The
        /// entry is then written from dtLocal, and the cash link, the movement and the optional
        /// counter-movement are all stamped with its number. Any failure rolls back and rethrows.
        /// </summary>
        public long GrabarMovBancos(DataTable dtLocal, ref MOVBANCOS MovBanco, ref MOVBANCOS ContraMov, ref int NroMovT)
        {
            try
            {
                long AsientoNuevo;
                string strErr = string.Empty;
                int nroAsiento = 0;
                BEContabilidad BEConta = new BEContabilidad(Environment);
                CODBANCOS codbanco = new CODBANCOS(Environment);
                ASIXCAJA asixcaja = new ASIXCAJA(Environment);
                SylaVel.ParametrosHelper pr = new ParametrosHelper(Environment);

               nroAsiento = 0;
               Environment.DB.InicioTransaccion();
               // The entry's concept and date are set on BEConta.Asi before GrabarAsiento is
               // called.
               BEConta.Asi.CONCEP_ = MovBanco.OBSERV_;
               BEConta.Asi.FECHA_ = MovBanco.FECHA_;
               codbanco.NUMERO_ = MovBanco.TIPMOV_;
                if (!codbanco.Validar())
                {
                    throw new Exception("No se pudo validar el código de movimiento ");
                }
                // Only the entry date is clamped; MovBanco.FECHA_ is unchanged. A movement dated
                // before FECHA1 is booked on FECHA1, one after FECHA2 on FECHA2, and a date inside
                // the range is kept.
                if (codbanco.AFEIVA_ || codbanco.LIBIVA_)
                {
                    if (!pr.Setear("SELECT FECHA1,FECHA2 FROM PARAMETROS"))
                    {
                        throw new Exception("No se pudo setear el parámetro de iva");
                    }
                    if (MovBanco.FECHA_ < pr.FECHA1_)
                    {
                        BEConta.Asi.FECHA_ = pr.FECHA1_;
                    }
                    if (MovBanco.FECHA_ > pr.FECHA2_)
                    {
                        BEConta.Asi.FECHA_ = pr.FECHA2_;
                    }

                }

                // A result of 0 means no entry was written, and it throws with the message left in
                // strErr.
                nroAsiento = FuncionesComunes.NNInt32(BEConta.GrabarAsiento(dtLocal, ref strErr));
                if (nroAsiento == 0)
                    throw new Exception("No se pudo grabar en el asiento contable "+strErr);
                
                // A positive NroMovT links the new entry to that cash movement through ASIXCAJA.
                if (NroMovT > 0)
                {
                    asixcaja.ASIENT_ = nroAsiento;
                    asixcaja.NROMOV_ = NroMovT;
                    if (!asixcaja.Agregar(false, ref strErr))
                        throw new Exception("No se pudo grabar en caja : " + strErr);
                }

                // The new entry number is written into the caller's MovBanco, so the caller can
                // read ASIENT_ after the call.
                MovBanco.ASIENT_ =  nroAsiento;
                if (!MovBanco.Agregar(false, ref strErr))
                    throw new Exception("No se pudo grabar en bancos : " + strErr);

                // The counter-movement is written only when its NUMERO_ is greater than 0;
                // otherwise it is ignored.
                if (ContraMov.NUMERO_ > 0)
                {
                    ContraMov.ASIENT_ = nroAsiento;
                    if (!ContraMov.Agregar(false, ref strErr))
                        throw new Exception("No se pudo grabar en detalle de bancos : " + strErr);
                }
               
                AsientoNuevo = nroAsiento;
                Environment.DB.FinTransaccion();
                return nroAsiento; 
            }
            catch (Exception ex)
            {
                Environment.DB.RollbackTransaccion();
                throw ex;
            }
        }

        /// <summary>
        /// Passes an empty message holder to the overload that takes strErr, so the caller gets
        /// only the bool.
        /// </summary>
        public Boolean EliminarMovBanco(ref MOVBANCOS MovBanco, ref MOVBANCOS ContraMov)
        {
            string strErr = string.Empty;
            return EliminarMovBanco(ref MovBanco, ref ContraMov, ref strErr);
        }
    }
}
