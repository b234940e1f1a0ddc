/*
 * Records a cheque exchange in one database transaction. Cheques handed over in the exchange are
 * first moved from the cash shifts where they sit to the destination shift through GrabarTraspaso.
 * After that, one accounting entry (ASIENTOS) gets its lines: the new cheques received, an
 * optional difference amount, cash rows, bank transfers and the release of each exchanged cheque.
 * The DETASIENTOS and MOVCHEQUES3 objects are created once and refilled for every line or
 * movement, so a field that is not reassigned keeps its last value. One line counter numbers the
 * entry's lines, and the running debit and credit totals must match to two decimals before the
 * commit; any failure rolls back and rethrows wrapped.
 */
using System;
using System.Data;
using System.Linq;
using System.Text;
using SylaVel;
using BE_Contabilidad;
using Comunes;
using UtilData;

namespace BE_Tesoreria
{
    public partial class BETesoreria
    {
        /// <summary>
        /// Expects dtChequesCanje rows with Nrotur, Cuenta, Banco, Numero, Titula, Monto, Codigo
        /// and Reglon; dtCheques3 with the new cheques; dtEfectivo and dtTransferencias with cash
        /// and transfer rows; and an optional CueDif account with amount MonDif. It returns true
        /// after the commit and reports every failure as an exception, never as false. An
        /// nroTurnoDest of 0 means the shift is taken from the cheques themselves.
        /// </summary>
        public bool GrabarCanjeCheques(DataTable dtChequesCanje, DataTable dtEfectivo, DataTable dtCheques3, DataTable dtTransferencias, int UniNeg, int Respon, string Concep, string CueDif, decimal MonDif, DateTime Fecha, bool presup = false, Int64 nroTurnoDest = 0, int nroUsuario = 0)
        {
            // Each Agregar call fills Error through its ref parameter, and the text is appended to
            // the exception thrown when that call returns false.
            string Error="";

            // dtUMov receives each UltimoMov result; its first row gives the Cencos, Cuenta and
            // DebeHaber of a cheque's last EnCartera movement.
            DataTable dtUMov = new DataTable();
            // dtCons receives AUTOASIENTO rows, read through their DebeHaber and Cuenta columns.
            DataTable dtCons = new DataTable();

            // These objects are created once and reused, so their fields are set again before
            // every Agregar call that writes a row.
            ASIXCAJA mAsixCaja = new ASIXCAJA(this.Environment);
            ASIENTOS mAsientos = new ASIENTOS(this.Environment);
            DETASIENTOS mDet = new DETASIENTOS(this.Environment);
            AUTOASIENTO mAuto = new AUTOASIENTO(this.Environment);
            MOVCHEQUES3 mMovCheques = new MOVCHEQUES3(this.Environment);
            CAJAS mCajas = new CAJAS(this.Environment);

            // Defaults to 1 and is replaced by the cost centre of the first exchanged cheque's
            // last EnCartera movement whenever that lookup returns a row.
            Int16 Cencos = 1;
            // TipoDH and Cuenta keep the side and account of the latest AUTOASIENTO lookup and
            // carry over to later blocks when a lookup returns no rows.
            string TipoDH = "";
            string Cuenta = "";
            // Every DETASIENTOS line written in this method is added to one of these totals by
            // side, and they are compared before the commit.
            decimal tot_debe = 0;
            decimal tot_haber = 0;

            if (nroUsuario == 0)
                nroUsuario = Environment.Usuario.NUMERO_;

            try
            {
                // All writes from here to FinTransaccion share this transaction, and the catch
                // rolls it back on any exception.
                Environment.DB.InicioTransaccion();

                // Collects the exchanged cheques that share anterior's shift so that one
                // GrabarTraspaso call can move them together.
                DataTable dtCanje = new DataTable();
                dtCanje.Columns.Add("Cuenta");
                dtCanje.Columns.Add("Siguiente");
                dtCanje.Columns.Add("Monto");
                dtCanje.Columns.Add("Codigo");
                dtCanje.Columns.Add("Reglon");

                // The layout passed to GrabarTraspaso; it is cleared and refilled before each
                // call, so each call gets only its own lines.
                DataTable dtAsiento = new DataTable();
                dtAsiento.Columns.Add("Cuenta");
                dtAsiento.Columns.Add("Siguiente");
                dtAsiento.Columns.Add("Debe");
                dtAsiento.Columns.Add("Haber");
                dtAsiento.Columns.Add("Cencos");
                dtAsiento.Columns.Add("OK");
                dtAsiento.Columns.Add("Estado");
                dtAsiento.Columns.Add("Codigo");
                dtAsiento.Columns.Add("Reglon");
                dtAsiento.Columns.Add("NroRef");
                dtAsiento.Columns.Add("Monloc");


                // Holds the shift of the first exchanged cheque and is used later as the shift of
                // the new cheques and of ASIXCAJA when nroTurnoDest is 0.
                Int32 anterior = 0;
                DataRow dr = null;

                if (dtChequesCanje != null)
                    if (dtChequesCanje.Rows.Count > 0)
                    {
                        // ToTable on the sorted view gives a copy in shift order, so the loop
                        // walks the cheques by shift without reordering dtChequesCanje. anterior
                        // is read from Rows[0] of the table in its own order.
                        dtChequesCanje.DefaultView.Sort = "Nrotur";
                        anterior = FuncionesComunes.NNInt32(dtChequesCanje.Rows[0]["Nrotur"]);

                        foreach (DataRow r in dtChequesCanje.DefaultView.ToTable().Rows)
                        {
                            // When a cheque's shift differs from anterior, two matching debe and
                            // haber lines for it alone go into dtAsiento, and GrabarTraspaso moves
                            // it from its own shift to the destination shift. It is not added to
                            // dtCanje, so it is not transferred again below.
                            if (anterior != FuncionesComunes.NNInt64(r["Nrotur"]))
                            {
                                // Clearing first keeps lines of a previous cheque out of this
                                // call.
                                dtAsiento.Rows.Clear();
                                dr = dtAsiento.NewRow();
                                dr["Cuenta"] = FuncionesComunes.NNString(r["Cuenta"]);
                                // Builds the text from bank, number and holder joined by hyphens,
                                // cut to 250 characters by Left.
                                dr["Siguiente"] = FuncionesComunes.Left(FuncionesComunes.NNString(r["Banco"]) + "-" + FuncionesComunes.NNString(r["Numero"]) + "-" + FuncionesComunes.NNString(r["Titula"]), 250);
                                dr["Debe"] = FuncionesComunes.NNDecimal(r["Monto"]);
                                dr["Haber"] = 0;
                                dr["Cencos"] = 1;
                                dr["Estado"] = 2;

                                dr["Codigo"] = FuncionesComunes.NNInt32(r["Codigo"]);
                                dr["Reglon"] = FuncionesComunes.NNInt32(r["Reglon"]);
                                dr["NroRef"] = 0;
                                dr["Monloc"] = 0;
                                dtAsiento.Rows.Add(dr);

                                dr = dtAsiento.NewRow();
                                dr["Cuenta"] = FuncionesComunes.NNString(r["Cuenta"]);
                                dr["Siguiente"] = FuncionesComunes.Left(FuncionesComunes.NNString(r["Banco"]) + "-" + FuncionesComunes.NNString(r["Numero"]) + "-" + FuncionesComunes.NNString(r["Titula"]), 250);
                                dr["Debe"] = 0;
                                dr["Haber"] = FuncionesComunes.NNDecimal(r["Monto"]);
                                dr["Cencos"] = 1;
                                dr["Estado"] = 2;

                                dr["Codigo"] = FuncionesComunes.NNInt32(r["Codigo"]);
                                dr["Reglon"] = FuncionesComunes.NNInt32(r["Reglon"]);
                                dr["NroRef"] = 0;
                                dr["Monloc"] = 0;
                                dtAsiento.Rows.Add(dr);

                                // No transfer is written when the cheque's shift already is the
                                // destination shift. With nroTurnoDest left at 0, any nonzero
                                // shift takes this branch.
                                if (FuncionesComunes.NNInt64(r["Nrotur"]) != nroTurnoDest)
                                {
                                    // A return of 0 from GrabarTraspaso throws, which reaches the
                                    // catch and rolls the transaction back.
                                    if (GrabarTraspaso(dtAsiento, FuncionesComunes.NNInt32(r["Nrotur"]), 0, presup, "", (int)nroTurnoDest, 0) == 0)
                                        throw new Exception("Error en grabar traspaso");
                                }
                                continue;
                            }
                            // Example: with rows on shifts 5, 5, 7 in that order and nroTurnoDest
                            // 9, the two shift-5 cheques land here and move together from 5 to 9,
                            // while the shift-7 cheque moved alone from 7 to 9 above.
                            dr = dtCanje.NewRow();
                            dr["Cuenta"] = FuncionesComunes.NNString(r["Cuenta"]);
                            dr["Siguiente"] = FuncionesComunes.Left(FuncionesComunes.NNString(r["Banco"]) + "-" + FuncionesComunes.NNString(r["Numero"]) + "-" + FuncionesComunes.NNString(r["Titula"]), 250);
                            dr["Monto"] = FuncionesComunes.NNDecimal(r["Monto"]);
                            dr["Codigo"] = FuncionesComunes.NNInt32(r["Codigo"]);
                            dr["Reglon"] = FuncionesComunes.NNInt32(r["Reglon"]);

                            dtCanje.Rows.Add(dr);
                        }
                        // Each cheque gives a debit and a credit of the same amount on its own
                        // account, so the lines handed to GrabarTraspaso balance.
                        if (dtCanje.Rows.Count > 0)
                        {
                            dtAsiento.Rows.Clear();
                            foreach (DataRow r in dtCanje.Rows)
                            {
                                dr = dtAsiento.NewRow();
                                dr["Cuenta"] = FuncionesComunes.NNString(r["Cuenta"]);
                                dr["Siguiente"] = FuncionesComunes.NNString(r["Siguiente"]);
                                dr["Debe"] = FuncionesComunes.NNDecimal(r["Monto"]);
                                dr["Haber"] = 0;
                                dr["Cencos"] = 1;
                                dr["Estado"] = 2;

                                dr["Codigo"] = FuncionesComunes.NNInt32(r["Codigo"]);
                                dr["Reglon"] = FuncionesComunes.NNInt32(r["Reglon"]);
                                dr["NroRef"] = 0;
                                dr["Monloc"] = 0;
                                dtAsiento.Rows.Add(dr);

                                dr = dtAsiento.NewRow();
                                // Columns added without a type hold strings, so copying the raw
                                // cells of dtCanje gives the same values as the converted ones in
                                // the debit line.
                                dr["Cuenta"] = r["Cuenta"];
                                dr["Siguiente"] = r["Siguiente"];
                                dr["Debe"] = 0;
                                dr["Haber"] = r["Monto"];
                                dr["Cencos"] = 1;
                                dr["Estado"] = 2;

                                dr["Codigo"] = r["Codigo"];
                                dr["Reglon"] = r["Reglon"];
                                dr["NroRef"] = 0;
                                dr["Monloc"] = 0;
                                dtAsiento.Rows.Add(dr);
                            }

                            // The cheques of anterior's shift, held in dtCanje, are passed to
                            // GrabarTraspaso together under the same shift test.
                            if (anterior != nroTurnoDest)
                            {
                                if (GrabarTraspaso(dtAsiento, anterior, 0, presup, "", (int)nroTurnoDest, 0) == 0)
                                    throw new Exception("Error en grabar traspaso");
                            }
                        }
                    }

                // The entry is only written when exchanged cheques exist; the blocks below read
                // dtChequesCanje.Rows[0]["Codigo"] and rely on that.
                if (dtChequesCanje.Rows.Count > 0)
                {
                    mAsientos.ASIDEP_ = Environment.Usuario.DEPOSI_;
                    // Numbers the header from the ASIENTOS generator and reuses the number as
                    // ASINUM_. Every line, cheque movement and the ASIXCAJA row below refer to
                    // mAsientos.NUMERO_.
                    mAsientos.NUMERO_ = Environment.DB.Gen_ID("ASIENTOS", 1);
                    mAsientos.ASINUM_ = mAsientos.NUMERO_;
                    mAsientos.DEPOSI_ = Environment.Usuario.DEPOSI_;
                    mAsientos.FECHA_ = Fecha;
                    mAsientos.OCULTA_ = false;
                    mAsientos.UNINEG_ = (Int16)UniNeg;
                    mAsientos.RESPON_ = (Int16)Respon;
                    mAsientos.TIPO_ = 1;
                    mAsientos.CONCEP_ = Concep;
                    mAsientos.PRESUP_ = presup;

                    string AproTesoreria = "";
                    // A false return throws and rolls back the whole exchange, including the
                    // transfers made above.
                    if (!mAsientos.Agregar(false, ref AproTesoreria))
                        throw new Exception("Error en ASIENTOS: " + Error);

                    // The next line number of the entry. Every block increases it after each line
                    // it writes, so lines are numbered in the order they are written.
                    Int32 reglon = 1;

                    if (dtCheques3.Rows.Count > 0)
                    {
                        // Uses the cost centre of the first exchanged cheque's last EnCartera
                        // movement for every line of this block.
                        dtUMov = UltimoMov(FuncionesComunes.NNInt32(dtChequesCanje.Rows[0]["Codigo"]), Comunes.FuncionesComunes.EEstadosCheques.EnCartera);
                        if (dtUMov != null)
                            if (dtUMov.Rows.Count > 0)
                                Cencos = FuncionesComunes.NNInt16(dtUMov.Rows[0]["Cencos"]);

                        dtCons = new DataTable();
                        // Looks up the automatic-entry row for cost centre UniNeg and code
                        // B_CanjeCheques. Its first row gives the side and account of every
                        // new-cheque line. If no row is found and Cuenta is still empty, the next
                        // line throws.
                        mAuto.Consultar(dtCons, "where Cencos = " + FuncionesComunes.NNString(UniNeg) + " and Codi = " + (Int32)SylaVel.AutoAsiento.Codigo.B_CanjeCheques);
                        if (dtCons != null)
                            if (dtCons.Rows.Count > 0)
                            {
                                TipoDH = FuncionesComunes.NNString(dtCons.Rows[0]["DebeHaber"]);
                                Cuenta = FuncionesComunes.NNString(dtCons.Rows[0]["Cuenta"]);
                            }
                        if (string.IsNullOrEmpty(Cuenta)) throw new Exception("Error en Autoasiento, código: " + (Int32)SylaVel.AutoAsiento.Codigo.EntregaChequesPropios);

                        foreach (DataRow rCh in dtCheques3.Rows)
                        {
                            // A currency of 0 becomes 1 before the rate is fetched. tasaInf is
                            // then stored as the new cheque's TASA_.
                            Int32 monId = FuncionesComunes.NNInt32(FuncionesComunes.IIf(FuncionesComunes.NNInt32(rCh["Moneda"]) == 0, 1, FuncionesComunes.NNInt32(rCh["Moneda"])));
                            Decimal tasaInf = ObtenerTasa(monId, 1);
                            bool noAEO = FuncionesComunes.NNBoolean(rCh["NAlaO"]);

                            // Rows that lack a bank, a currency, a due date, a positive amount or
                            // a number are skipped without a cheque, line or movement, and reglon
                            // does not advance.
                            if (FuncionesComunes.NNInt32(rCh["Banco"]) > 0 && monId > 0 && rCh["FecVen"] != DBNull.Value && FuncionesComunes.NNDecimal(rCh["Monto"]) > 0 && FuncionesComunes.NNInt32(rCh["Numero"]) > 0)
                            {
                                CHEQUES3 mCheq = new CHEQUES3(Environment);
                                // The internal number comes from the CHEQUES3 generator and is
                                // used again as the movement's NUMINT_, which ties the movement to
                                // this cheque.
                                mCheq.NUMINT_ = Environment.DB.Gen_ID("CHEQUES3", 1);
                                mCheq.BANCO_ = FuncionesComunes.NNInt16(rCh["Banco"]);
                                mCheq.FECHA_ = FuncionesComunes.NNDate(rCh["Fecha"]);
                                mCheq.FECVEN_ = FuncionesComunes.NNDate(rCh["FecVen"]);
                                mCheq.MONEDA_ = FuncionesComunes.NNInt16(monId);
                                mCheq.MONTO_ = FuncionesComunes.NNDecimal(rCh["Monto"]);
                                mCheq.NUMERO_ = FuncionesComunes.NNInt32(rCh["Numero"]);
                                mCheq.TASA_ = tasaInf;
                                mCheq.TITULA_ = FuncionesComunes.NNString(rCh["Titula"]);
                                mCheq.NOALAO_ = FuncionesComunes.NNBoolean(rCh["NAlaO"]);
                                mCheq.TERCER_ = FuncionesComunes.NNBoolean(rCh["Tercero"]);
                                mCheq.DOCUME_ = FuncionesComunes.NNBoolean(rCh["Documen"]);


                                if (!mCheq.Agregar(false, ref Error))
                                    throw new Exception("Error en CHEQUES: " + Error);

                                // Each valid new cheque gives one line for its amount on the
                                // AUTOASIENTO account and side.
                                mDet.TIPO_ = TipoDH;
                                mDet.CENCOS_ = Cencos;
                                mDet.CUENTA_ = Cuenta;
                                mDet.NUMERO_ = mAsientos.NUMERO_;
                                mDet.REGLON_ = FuncionesComunes.NNInt16(reglon);
                                mDet.MONTO_ = FuncionesComunes.NNDecimal(rCh["Monto"]);

                                if (!mDet.Agregar(false, ref Error))
                                    throw new Exception("Error en DETASIENTOS: " + Error);

                                // Any TIPO_ other than cDEBE is counted as haber.
                                if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                                    tot_debe += mDet.MONTO_;
                                else
                                    tot_haber += mDet.MONTO_;

                                reglon++;

                                mMovCheques.NUMINT_ = mCheq.NUMINT_;
                                mMovCheques.ASIENT_ = mDet.NUMERO_;
                                mMovCheques.REGLON_ = mDet.REGLON_;
                                // Puts the new cheque in EnCartera and links it to this entry and
                                // line.
                                mMovCheques.ESTADO_ = (short)FuncionesComunes.EEstadosCheques.EnCartera;
                                mMovCheques.FECHA_ = mAsientos.FECHA_;

                                // Uses the destination shift when one is given; otherwise
                                // anterior, the shift of the first row of dtChequesCanje.
                                if (nroTurnoDest != 0)
                                    mMovCheques.CAJA_ = (int)nroTurnoDest;
                                else
                                    mMovCheques.CAJA_ = anterior;

                                if (!mMovCheques.Agregar(false, ref Error))
                                    throw new Exception("Error en MOVCHEQUES3: " + Error);

                            }
                        }
                    }

                    // Links the entry to the same shift as the new cheques' movements.
                    mAsixCaja.ASIENT_ = mAsientos.NUMERO_;

                    if (nroTurnoDest != 0)
                        mAsixCaja.NROMOV_ = (Int32)nroTurnoDest;
                    else
                        mAsixCaja.NROMOV_ = anterior;

                    if (!mAsixCaja.Agregar(false, ref Error))
                        throw new Exception("Error en ASIXCAJA: " + Error);


                    // The difference line is written only when CueDif has text. Its side comes
                    // from the EntregaChequesPropios lookup; if that returns no rows, TipoDH keeps
                    // its value from the earlier lookup.
                    if (!string.IsNullOrEmpty(CueDif))
                    {
                        mAuto.Consultar(dtCons, "where Cencos = " + FuncionesComunes.NNString(UniNeg) + " and Codi = " + (Int32)SylaVel.AutoAsiento.Codigo.EntregaChequesPropios);
                        if (dtCons != null)
                            if (dtCons.Rows.Count > 0)
                            {
                                TipoDH = FuncionesComunes.NNString(dtCons.Rows[0]["DebeHaber"]);
                            }

                        mDet.TIPO_ = TipoDH;
                        mDet.CENCOS_ = Cencos;
                        mDet.CUENTA_ = CueDif;
                        mDet.NUMERO_ = mAsientos.NUMERO_;
                        mDet.REGLON_ = (Int16)reglon;

                        mDet.MONTO_ = MonDif;
                        // Example: MonDif -150 with TipoDH cDEBE is written as 150 on cHABER, so
                        // the sign only picks the side.
                        if (mDet.MONTO_ < 0)
                        {
                            mDet.MONTO_ = Math.Abs(mDet.MONTO_);
                            mDet.TIPO_ = FuncionesComunes.NNString(FuncionesComunes.IIf(mDet.TIPO_ == FuncionesComunes.cDEBE, FuncionesComunes.cHABER, FuncionesComunes.cDEBE));
                        }
                        if (!mDet.Agregar(false, ref Error))
                            throw new Exception("Error en DETASIENTOS: " + Error);

                        if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                            tot_debe += mDet.MONTO_;
                        else
                            tot_haber += mDet.MONTO_;

                        reglon++;
                    }

                    // Cash rows go on the entry with the side from the EntregaChequesPropios
                    // automatic entry and the cost centre of the first exchanged cheque's last
                    // EnCartera movement.
                    if (dtEfectivo.Rows.Count > 0)
                    {
                        dtUMov = UltimoMov(FuncionesComunes.NNInt32(dtChequesCanje.Rows[0]["Codigo"]), Comunes.FuncionesComunes.EEstadosCheques.EnCartera);
                        if (dtUMov != null)
                            if (dtUMov.Rows.Count > 0)
                                Cencos = FuncionesComunes.NNInt16(dtUMov.Rows[0]["Cencos"]);

                        mAuto.Consultar(dtCons, "where Cencos = " + FuncionesComunes.NNString(UniNeg) + " and Codi = " + (Int32)SylaVel.AutoAsiento.Codigo.EntregaChequesPropios);
                        if (dtCons != null)
                            if (dtCons.Rows.Count > 0)
                            {
                                TipoDH = FuncionesComunes.NNString(dtCons.Rows[0]["DebeHaber"]);
                                Cuenta = FuncionesComunes.NNString(dtCons.Rows[0]["DebeHaber"]);
                            }
                        if (string.IsNullOrEmpty(Cuenta)) throw new Exception("Error en Autoasiento, código: " + (Int32)SylaVel.AutoAsiento.Codigo.EntregaChequesPropios);

                        // Selects rows whose Cuenta compares greater than an empty string, so cash
                        // rows without an account are ignored.
                        DataRow[] rowsEfectivo = dtEfectivo.Select("Cuenta > '' ");

                        foreach (DataRow rmov in rowsEfectivo)
                        {
                            // Positive amounts take TipoDH and negative ones the opposite side,
                            // and the amount is written as an absolute value. Example: Monto -200
                            // with TipoDH cDEBE gives 200 on cHABER.
                            mDet.TIPO_ = FuncionesComunes.IIf(FuncionesComunes.NNDecimal(rmov["Monto"]) < 0, FuncionesComunes.IIf(TipoDH == FuncionesComunes.cDEBE, FuncionesComunes.cHABER, FuncionesComunes.cDEBE), TipoDH).ToString();
                            mDet.CENCOS_ = Cencos;
                            mDet.CUENTA_ = FuncionesComunes.NNString(rmov["Cuenta"]);
                            mDet.NUMERO_ = mAsientos.NUMERO_;
                            mDet.REGLON_ = (Int16)reglon;
                            mDet.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(rmov["Monto"]));

                            if (!mDet.Agregar(false, ref Error))
                                throw new Exception("Error en DETASIENTOS: " + Error);

                            if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                                tot_debe += mDet.MONTO_;
                            else
                                tot_haber += mDet.MONTO_;

                            reglon++;

                            // A Monloc other than 1 adds an exchange-difference line on the
                            // account in CONPRM.CotiDif. That account is read for each such row,
                            // and an empty result throws.
                            if (FuncionesComunes.NNInt32(rmov["Monloc"]) != 1)
                            {
                                string cueAITe = this.Environment.DB.GetString("Select CONPRM.CotiDif from CONPRM");

                                if (string.IsNullOrEmpty(cueAITe))
                                    throw new Exception("Contabilidad. No existe la cuenta por diferencia de cambio");

                                // mDet still holds the cash line, so CENCOS_ and NUMERO_ carry
                                // over and only line, account, rate, amount and side are replaced.
                                // TASA_ stays at 1 for every later line written through mDet.
                                mDet.REGLON_ = (Int16)reglon;
                                reglon++;
                                mDet.CUENTA_ = cueAITe;
                                mDet.TASA_ = 1;
                                // Example: Tasa 40 and Monto 10 give 40 × 10 − 10 = 390 on the
                                // TipoDH side; Monto -10 gives -390, written as 390 on the
                                // opposite side.
                                mDet.MONTO_ = Math.Round((FuncionesComunes.NNDecimal(rmov["Tasa"]) * FuncionesComunes.NNDecimal(rmov["Monto"]) - FuncionesComunes.NNDecimal(rmov["Monto"])), 2);
                                mDet.TIPO_ = TipoDH;
                                if (mDet.MONTO_ < 0)
                                {
                                    mDet.MONTO_ = Math.Abs(mDet.MONTO_);
                                    mDet.TIPO_ = FuncionesComunes.NNString(FuncionesComunes.IIf(mDet.TIPO_ == FuncionesComunes.cDEBE, FuncionesComunes.cHABER, FuncionesComunes.cDEBE));
                                }
                                if (!mDet.Agregar(false, ref Error))
                                    throw new Exception("Error en DETASIENTOS por diferencia de cambio - Cuenta: " + mDet.CUENTA_ + ": " + Error);

                                if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                                    tot_debe += mDet.MONTO_;
                                else
                                    tot_haber += mDet.MONTO_;

                            }
                        }

                    }

                    // Each transfer row gives a line on its own account plus a bank movement, and
                    // sometimes an exchange-difference line.
                    if (dtTransferencias.Rows.Count > 0)
                    {
                        dtUMov = UltimoMov(FuncionesComunes.NNInt32(dtChequesCanje.Rows[0]["Codigo"]), Comunes.FuncionesComunes.EEstadosCheques.EnCartera);
                        if (dtUMov != null)
                            if (dtUMov.Rows.Count > 0)
                                Cencos = FuncionesComunes.NNInt16(dtUMov.Rows[0]["Cencos"]);

                        // Only the side is read here; each transfer row supplies its own account.
                        mAuto.Consultar(dtCons, "where Cencos = " + FuncionesComunes.NNString(UniNeg) + " and Codi = " + (Int32)SylaVel.AutoAsiento.Codigo.EntregaChequesPropios);
                        if (dtCons != null && dtCons.Rows.Count > 0)
                        {
                            TipoDH = FuncionesComunes.NNString(dtCons.Rows[0]["DebeHaber"]);
                        }

                        MOVBANCOS mMovB = new MOVBANCOS(this.Environment);

                        foreach (DataRow rTr in dtTransferencias.Rows)
                        {
                            // Applies the same sign rule as the cash rows: TipoDH for positive
                            // amounts, the opposite side for negative ones.
                            mDet.TIPO_ = FuncionesComunes.NNString(FuncionesComunes.IIf(FuncionesComunes.NNDecimal(rTr["Monto"]) < 0, FuncionesComunes.IIf(TipoDH == FuncionesComunes.cDEBE, FuncionesComunes.cHABER, FuncionesComunes.cDEBE), TipoDH));
                            mDet.CENCOS_ = Cencos;
                            mDet.CUENTA_ = FuncionesComunes.NNString(rTr["Cuenta"]);
                            mDet.NUMERO_ = mAsientos.NUMERO_;
                            mDet.REGLON_ = (Int16)reglon;
                            // Both branches store the absolute amount, so the amount does not
                            // depend on Monloc or Tasa.
                            if (FuncionesComunes.NNInt32(rTr["Monloc"]) != 1 && FuncionesComunes.NNInt32(rTr["Tasa"]) != 1)
                                mDet.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(rTr["Monto"]));
                            else
                                mDet.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(rTr["Monto"]));
                            // OBSERV_ stays on mDet after this block and is carried by the release
                            // lines written afterwards.
                            mDet.OBSERV_ = "Movimiento : " + FuncionesComunes.NNString(rTr["NroComp"]);

                            if (!mDet.Agregar(false, ref Error))
                                throw new Exception("Error en DETASIENTOS: " + Error);

                            if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                                tot_debe += mDet.MONTO_;
                            else
                                tot_haber += mDet.MONTO_;

                            // Writes a MOVBANCOS row linked to the entry and the line just
                            // written, with bank NBanco, TIPMOV_ 9 and a due date equal to the
                            // entry date.
                            mMovB.ASIENT_ = mDet.NUMERO_;
                            mMovB.REGLON_ = mDet.REGLON_;
                            mMovB.ALICUO_ = 0;
                            mMovB.FECHA_ = mAsientos.FECHA_;
                            mMovB.FECVEN_ = mAsientos.FECHA_;
                            mMovB.MONTO_ = mDet.MONTO_;
                            mMovB.NROCOM_ = FuncionesComunes.NNString(rTr["NroComp"]); //Comprobante
                            mMovB.NUMERO_ = FuncionesComunes.NNInt16(rTr["NBanco"]);
                            mMovB.OBSERV_ = FuncionesComunes.NNString(rTr["NroComp"]);
                            mMovB.TIPMOV_ = 9;  //A canje de cheque

                            if (!mMovB.Agregar(false, ref Error))
                                throw new Exception("Error en MOVBANCOS: " + Error);

                            // When Monloc is not 1 and Tasa is not 1, a difference line goes on
                            // CotiDif one number after the transfer line. Its side comes from the
                            // sign of Part and its amount is |Part| − Monto.
                            if (FuncionesComunes.NNInt16(rTr["Monloc"]) != 1 && FuncionesComunes.NNDecimal(rTr["Tasa"]) != 1)
                            {
                                string cueAITe = this.Environment.DB.GetString("Select CONPRM.CotiDif from CONPRM");
                                if (string.IsNullOrEmpty(cueAITe))
                                    throw new Exception("Contabilidad. No existe la cuenta por diferencia de cambio");

                                mDet.TIPO_ = FuncionesComunes.NNString(FuncionesComunes.IIf(FuncionesComunes.NNDecimal(rTr["Part"]) < 0, FuncionesComunes.IIf(TipoDH == FuncionesComunes.cDEBE, FuncionesComunes.cHABER, FuncionesComunes.cDEBE), TipoDH));
                                mDet.CENCOS_ = Cencos;
                                mDet.CUENTA_ = cueAITe;
                                mDet.NUMERO_ = mAsientos.NUMERO_;
                                mDet.REGLON_ = (Int16)(reglon + 1);
                                // Example: Part 1200 and Monto 1000 give 200 on the TipoDH side.
                                mDet.MONTO_ = Math.Abs(FuncionesComunes.NNDecimal(rTr["Part"])) - FuncionesComunes.NNDecimal(rTr["Monto"]);
                                mDet.OBSERV_ = "Movimiento : " + FuncionesComunes.NNString(rTr["NroComp"]);

                                if (!mDet.Agregar(false, ref Error))
                                    throw new Exception("Error en DETASIENTOS: " + Error);

                                if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                                    tot_debe += mDet.MONTO_;
                                else
                                    tot_haber += mDet.MONTO_;
                            }
                            // Repeats the test that decides whether a difference line was written.
                            // reglon then moves past both lines, or past the single transfer line.
                            if (FuncionesComunes.NNInt32(rTr["Monloc"]) != 1 && FuncionesComunes.NNDecimal(rTr["Tasa"]) != 1)
                                reglon = reglon + 2;
                            else
                                reglon++;
                        }

                    }

                    // Releases each exchanged cheque with a line on the account and cost centre of
                    // its last EnCartera movement, on the opposite side, for the cheque amount. A
                    // cheque without such a movement gets no line and no movement.
                    if (dtChequesCanje != null)
                        if (dtChequesCanje.Rows.Count > 0)
                        {
                            foreach (DataRow rch in dtChequesCanje.Rows)
                            {
                                dtUMov = UltimoMov(FuncionesComunes.NNInt32(rch["Codigo"]), Comunes.FuncionesComunes.EEstadosCheques.EnCartera);
                                if (dtUMov != null)
                                    if (dtUMov.Rows.Count > 0)
                                    {
                                        DataRow rUmov = dtUMov.Rows[0];

                                        // Example: a last movement booked as cDEBE makes this line
                                        // cHABER; any other value makes it cDEBE.
                                        if (FuncionesComunes.NNString(rUmov["DebeHaber"]) == FuncionesComunes.cDEBE)
                                            mDet.TIPO_ = FuncionesComunes.cHABER;
                                        else
                                            mDet.TIPO_ = FuncionesComunes.cDEBE;

                                        mDet.CENCOS_ = FuncionesComunes.NNInt16(rUmov["Cencos"]);
                                        mDet.CUENTA_ = FuncionesComunes.NNString(rUmov["Cuenta"]);
                                        mDet.NUMERO_ = mAsientos.NUMERO_;
                                        mDet.REGLON_ = (Int16)reglon;
                                        mDet.MONTO_ = FuncionesComunes.NNDecimal(rch["Monto"]);

                                        if (!mDet.Agregar(false, ref Error))
                                            throw new Exception("Error en DETASIENTOS: " + Error);

                                        if (mDet.TIPO_ == FuncionesComunes.cDEBE)
                                            tot_debe += mDet.MONTO_;
                                        else
                                            tot_haber += mDet.MONTO_;

                                        reglon++;

                                        mMovCheques.ASIENT_ = mDet.NUMERO_;
                                        // Records the exchanged cheque, identified by its Codigo,
                                        // as ecCanjeado and links it to this entry and line.
                                        mMovCheques.ESTADO_ = (short)FuncionesComunes.EEstadosCheques.ecCanjeado;
                                        mMovCheques.FECHA_ = mAsientos.FECHA_;
                                        mMovCheques.NUMINT_ = FuncionesComunes.NNInt32(rch["Codigo"]);
                                        mMovCheques.REGLON_ = mDet.REGLON_;

                                        // Uses the destination shift when one is given; otherwise
                                        // the cheque's own Nrotur, unlike the new cheques, which
                                        // take anterior.
                                        if (nroTurnoDest != 0)
                                            mMovCheques.CAJA_ = (int)nroTurnoDest;
                                        else
                                            mMovCheques.CAJA_ = FuncionesComunes.NNInt32(rch["Nrotur"]);

                                        if (!mMovCheques.Agregar(false, ref Error))
                                            throw new Exception("Error en MOVCHEQUES3: " + Error);

                                    }
                            }
                        }
                }

                // Rounds both totals to two decimals before comparing; for example, debe 1000.004
                // and haber 1000 both become 1000.00 and pass.
                tot_debe = Math.Round(tot_debe, 2);
                tot_haber = Math.Round(tot_haber, 2);

                // Unequal totals throw inside the try, so the catch rolls back everything written
                // here, the entry header included.
                if (tot_debe != tot_haber)
                {
                    throw new Exception("No damos aprobado el asiento: el debe " + tot_debe.ToString("N2") + " es distinto del haber " + tot_haber.ToString("N2"));
                }

                Boolean x = true;

                // The commit happens only after the balance check has passed.
                Environment.DB.FinTransaccion();

                return x;
            }
            catch (Exception ex)
            {
                // Rolls back first, then wraps the original exception as the inner exception under
                // the message "En GrabarCanjeCheques".
                Environment.DB.RollbackTransaccion();
                throw new Exception("En GrabarCanjeCheques", ex);
            }
        }
    }
}
