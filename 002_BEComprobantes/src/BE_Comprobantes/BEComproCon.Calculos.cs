/*
 * Computes a voucher's header totals from its detail tables, and loads a saved voucher's header
 * state. CalcTot is the entry point. For collections and payments it runs three steps in order:
 * the applied total (from applications or liquidated coupons), then withholdings, then payment
 * values. Every other voucher gets article totals instead. The steps share state through the Cab
 * fields, Descuento/Recargo, difRedo and arrayRet, so their order matters. CalcTotValores sums the
 * DIFERENCIA_ values that CalcRetenciones writes, and it spreads the Descuento/Recargo that
 * CalcTotApli accumulates. SetearDatos captures NetoOriginal, EsApartirDe and TurnoCaja, which
 * CalcTotArt and GrabarAplicaciones read later.
 */
using System;
using System.Data;
using Comunes;


namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// Copies checkbook data from drBH into the new row r and picks the next free check number;
        /// when drBH is null, r is left untouched.
        /// </summary>
        public void SetChequera(DataRow r, DataRow drBH)
        {
            if (drBH != null)
            {
                r[B.N.CHEQUERA_] = drBH[B.N.CHEQUERA_].NNString();
                r[B.N.FECHA_] = DateTime.Now;
                r[B.N.NOMBRE_] = Tit.NOMBRE_;
                r[B.N.DESDE_] = drBH[B.N.DESDE_].NNInt32();
                r[B.N.HASTA_] = drBH[B.N.HASTA_].NNInt32();
                r[B.N.INDICAD_] = drBH[B.N.INDICAD_].NNString();
                r[B.N.CANTIDAD_] = drBH[B.N.CANTID_].NNInt16();
                EN.PH.Setear(B.N.CO + B.N.FAC + B.N.AGRUPA);
                // The starting number is ULTIMO_ + 1, unless ULTIMO_ still equals DESDE_; then
                // ULTIMO_ itself is used. Example: DESDE_ 100 and ULTIMO_ 100 start at 100, while
                // ULTIMO_ 105 starts at 106.
                int n = drBH[B.N.ULTIMO_].NNInt32() + 1;
                if (drBH[B.N.ULTIMO_].NNInt32() == drBH[B.N.DESDE_].NNInt32())
                {
                    n--;
                }
                if (DtCheP().Rows.Count > 0)
                {
                    // Whenever a row in DtCheP already holds n, n is bumped and i is set to -1, so
                    // the loop's i++ restarts the scan at row 0. The scan only ends after a full
                    // pass finds no match. Example: rows holding 107 and 106, in either order,
                    // turn a starting 106 into 108.
                    for (int i = 0; i < DtCheP().Rows.Count; i++)
                    {
                        if (DtCheP().Rows[i][B.N.NUMERO_].NNInt32() == n)
                        {
                            n++;
                            i = -1;
                        }
                    }
                }
                // A number past HASTA_ means the checkbook is exhausted, and NUMERO_ is written as
                // 0 instead.
                if (n > drBH[B.N.HASTA_].NNInt32())
                {
                    r[B.N.NUMERO_] = 0;
                }
                else
                {
                    r[B.N.NUMERO_] = n;
                }
            }
        }

        /// <summary>
        /// Fills defaults for a new third-party check row, but only in collections; otherwise r is
        /// left as is.
        /// </summary>
        public void SetCheque3ro(DataRow r)
        {
            if (EsCobros)
            {
                r[B.N.CANTIDAD_] = 0;
                r[B.N.FECHA_] = DateTime.Now;
                r[B.N.CTACTE_] = 1;
                r[B.N.NUMTIT_] = 1;
                // The name is Tit.NOMBRE_ and Tit.CUIT_ joined by the B.N.r value.
                r[B.N.NOMBRE_] = Tit.NOMBRE_ + B.N.r + Tit.CUIT_;
            }
        }
        /// <summary>
        /// Recomputes every withholding row in DtRetDin, only for payments that are not a budget
        /// (presupuesto). Each row's result is left in DIFERENCIA_, which CalcTotValores then sums
        /// into TOTRET_.
        /// </summary>
        public void CalcRetenciones()
        {
            if (EsPagos && !EsPresupuesto)
            {
                foreach (DataRow r0 in DtRetDin().Rows)
                {
                    bool EstoyDada = false;
                    // Zeroed first, so a code whose formulas are not reached does not keep an old
                    // amount.
                    r0[B.N.DIFERENCIA_] = 0;

                    foreach (DataRow r1 in DtRetDet().Rows)
                    {
                        // Detail rows with the same code are reset rather than removed. Their
                        // computed fields are cleared so that the formulas rebuild them.
                        if (r0[B.N.CODIGO_].NNString() == r1[B.N.CODIGO_].NNString())
                        {
                            EstoyDada = true;
                            r1[B.N.DESCRIP_] = null;
                            r1[B.N.RAMA_] = DBNull.Value;
                            r1[B.N.MONTO_] = 0;
                            r1[B.N.VALORDEFTOT_] = null;
                        }
                    }
                    // A code with no detail row yet gets one from GetRetDet, so the Select below
                    // always has a row for it to find.
                    if (!EstoyDada)
                    {
                        AddRetDet(GetRetDet(r0[B.N.CODIGO_].NNString()));
                    }
                    // The filter uses the trimmed code, while the match above compares untrimmed
                    // strings. arrayRet holds only this code's rows when EvaluarFormulas is called
                    // on the next line.
                    arrayRet = DtRetDet().Select(B.N.R + r0[B.N.CODIGO_].NNString().Trim() + B.N.apos);
                    r0[B.N.DIFERENCIA_] = EvaluarFormulas();
                }
            }
        }

        /// <summary>
        /// Rebuilds DEDTOT_, NETO1_, NOGRAB_, IVA1_ and RETIVA_ from what this voucher applies. The
        /// other header amounts are zeroed here so that CalcTotValores can rebuild TOTAL_
        /// afterwards.
        /// </summary>
        public void CalcTotApli()
        {
            Cab.TOTAL_ = 0;
            Cab.NETO2_ = 0;
            Cab.NOGRAB_ = 0;
            Cab.IVA2_ = 0;
            Cab.ALICU2_ = 0;
            Cab.DESCUE_ = 0;
            Cab.PORDES_ = 0;
            Cab.IMPINT_ = 0;
            Cab.RETIVA_ = 0;

            // With automatic discounts or surcharges, both accumulators restart here. In the
            // application-rows branch below they are refilled row by row.
            if (AplicaDtosORecargosAuto)
            {
                Recargo = 0;
                Descuento = 0;
            }
            // Without detail, the entered total is kept and split using ALICU1_. Example: DEDTOT_
            // 121 at 21 gives NETO1_ 121 / 1.21 = 100 and IVA1_ 21.
            if (EsSinDetalle)
            {
                Cab.DEDTOT_ = Cab.DEDTOT_;
                Cab.NETO1_ = Cab.DEDTOT_ / (decimal.One + Cab.ALICU1_ / 100);
                Cab.IVA1_ = Cab.DEDTOT_ - Cab.NETO1_;
            }
            else
            {
                Cab.ALICU1_ = 0;

                Cab.DEDTOT_ = 0;
                Cab.NETO1_ = 0;
                Cab.IVA1_ = 0;

                decimal TotalAplicado = 0;
                decimal Neto = 0;
                decimal NoGrab = 0;
                decimal Iva = 0;
                decimal RetIva = 0;
                bool HayCuenta = false;
                decimal TotalAplicadoEnMonedaOriginal = 0;

                // When vouchers are being loaded, only account rows with a nonzero import and
                // MONEDA_ other than "S" add to the total. HayCuenta stays false in this branch.
                if (EsDeCargaComprobantes)
                {
                    foreach (DataRow r0 in DtCuentasCon().Rows)
                    {
                        if (r0[B.N.IMPORT_].NNDecimal() != 0
                          && r0[B.N.MONEDA_].NNString() != "S")
                        {
                            TotalAplicado += r0[B.N.IMPORT_].NNDecimal();
                        }
                    }
                }
                else
                {
                    foreach (DataRow r0 in DtApli().Rows)
                    {
                        // Rows with a zero TOTAL_ or COMOR_ are skipped, which also keeps the
                        // division below from being by zero.
                        if (r0[B.N.TOTAL_].NNDecimal() != 0
                          && r0[B.N.COMOR_].NNDecimal() != 0)
                        {
                            HayCuenta = true;

                            // chg is the share of the original document being applied, and it
                            // scales that document's breakdown. Example: TOTAL_ 200 and COMOR_ 50
                            // give 0.25, so a NETO_ of 160 contributes 40.
                            decimal chg = r0[B.N.COMOR_].NNDecimal() / r0[B.N.TOTAL_].NNDecimal();
                            // Rows whose SIGNO_ matches Com.SIGNO_ subtract, and all others add,
                            // so opposite-sign documents offset each other.
                            if (r0[B.N.SIGNO_].NNString() == Com.SIGNO_)
                            {
                                TotalAplicado -= r0[B.N.COMOR_].NNDecimal();
                                // Rows of TIPO_ 7 or with a nonzero TIRET_ still count toward the
                                // total, RetIva and the original-currency amount, but not toward
                                // net, no-grav or IVA.
                                if (r0[B.N.TIPO_].NNInt16() != 7 && r0[B.N.TIRET_].NNInt16() == 0)
                                {
                                    Neto -= r0[B.N.NETO_].NNDecimal() * chg;
                                    NoGrab -= r0[B.N.NOGRAB_].NNDecimal() * chg;
                                    Iva -= r0[B.N.IVA_].NNDecimal() * chg;
                                }
                                RetIva -= r0[B.N.RETENC_].NNDecimal() * chg;
                                TotalAplicadoEnMonedaOriginal -= r0[B.N.TOTORI_].NNDecimal() * chg;
                            }
                            else
                            {
                                TotalAplicado += r0[B.N.COMOR_].NNDecimal();
                                if (r0[B.N.TIPO_].NNInt16() != 7 && r0[B.N.TIRET_].NNInt16() == 0)
                                {
                                    Neto += r0[B.N.NETO_].NNDecimal() * chg;
                                    NoGrab += r0[B.N.NOGRAB_].NNDecimal() * chg;
                                    Iva += r0[B.N.IVA_].NNDecimal() * chg;
                                }
                                RetIva += r0[B.N.RETENC_].NNDecimal() * chg;
                                TotalAplicadoEnMonedaOriginal += r0[B.N.TOTORI_].NNDecimal() * chg;
                            }
                            if (AplicaDtosORecargosAuto)
                            {
                                // Each row's discount and surcharge are rounded to 2 decimals
                                // before being summed.
                                Descuento += Math.Round(r0[B.N.DESCUE_].NNDecimal(), 2);
                                Recargo += Math.Round(r0[B.N.RECARG_].NNDecimal(), 2);
                            }
                        }
                    }
                }
                // The net surcharge is added before the zero check below, so it affects
                // HayCancelacion.
                if (AplicaACuentaEspecifica == B.N.s)
                {
                    TotalAplicado += (Recargo - Descuento);
                }
                // HayCancelacion is true only when at least one application row was counted and
                // the signed total nets to exactly zero. Example: a 500 invoice against a 500
                // credit note gives 0.
                HayCancelacion = HayCuenta && TotalAplicado == 0 && (EsCobros || EsPagos);
                Cab.DEDTOT_ = TotalAplicado;
                Cab.NETO1_ = Neto;
                Cab.NOGRAB_ = NoGrab;
                Cab.IVA1_ = Iva;
                Cab.RETIVA_ = RetIva;
                // "this." is needed because the local variable has the same name as the member
                // being set.
                this.TotalAplicadoEnMonedaOriginal = TotalAplicadoEnMonedaOriginal;
            }
        }
        /// <summary>
        /// In card-settlement mode, the applied total is the plain sum of the liquidated coupons.
        /// TOTAL_ is zeroed for CalcTotValores to rebuild.
        /// </summary>
        public void CalcTotCupones()
        {
            Cab.TOTAL_ = 0;
            decimal TotalAplicado = 0;

            foreach (DataRow r0 in DtCupLiq().Rows)
            {
                TotalAplicado += r0[B.N.TOTAL_].NNDecimal();
            }
            Cab.DEDTOT_ = TotalAplicado;
        }

        /// <summary>
        /// Adds up each kind of payment into its header field and rounds each to 4 decimals. It
        /// then builds TOTAL_ from them and rounds that to 2, keeping the rounding difference in
        /// difRedo.
        /// </summary>
        public void CalcTotValores()
        {
            Cab.EFECTI_ = 0;
            foreach (DataRow r0 in DtEfe().Rows)
            {
                Cab.EFECTI_ = Cab.EFECTI_ + r0[B.N.IMPORT_].NNDecimal();
            }
            Cab.EFECTI_ = Math.Round(Cab.EFECTI_, 4);
            Cab.TARCRE_ = 0;
            Cab.TARDEB_ = 0;
            foreach (DataRow r0 in DtCup().Rows)
            {
                // In collections every coupon counts, while in payments only PRINCIPAL_ rows do.
                // Coupons with NUMERO_ 0 are skipped in both cases.
                if (EsCobros || r0[B.N.PRINCIPAL_].NNBoolean())
                {
                    if (r0[B.N.NUMERO_].NNInt32() != 0)
                    {
                        // AFECTAQUE_ 2 is summed as debit. Any other value, including an empty one
                        // read as 0, is summed as credit.
                        if (r0[B.N.AFECTAQUE_].NNInt16() == 2)
                        {
                            Cab.TARDEB_ = Cab.TARDEB_ + r0[B.N.TOTAL_].NNDecimal();
                        }
                        else
                        {
                            Cab.TARCRE_ = Cab.TARCRE_ + r0[B.N.TOTAL_].NNDecimal();
                        }
                    }
                }
            }
            Cab.TARCRE_ = Math.Round(Cab.TARCRE_, 4);
            Cab.TARDEB_ = Math.Round(Cab.TARDEB_, 4);
            Cab.CHEQUE_ = 0;
            foreach (DataRow r0 in DtCheP().Rows)
            {
                // Own checks count only once they have both a number and a code.
                if (r0[B.N.NUMERO_].NNInt32() != 0 && r0[B.N.CODIGO_].NNInt32() != 0)
                {
                    Cab.CHEQUE_ = Cab.CHEQUE_ + r0[B.N.TOTAL_].NNDecimal();
                }
            }

            foreach (DataRow r0 in DtChe3().Rows)
            {
                // Third-party checks follow the same collections-or-principal rule as coupons, and
                // also need a code and a number.
                if (EsCobros || r0[B.N.PRINCIPAL_].NNBoolean())
                {
                    if (r0[B.N.CODIGO_].NNInt32() != 0 && r0[B.N.NUMERO_].NNInt32() != 0)
                    {
                        Cab.CHEQUE_ = Cab.CHEQUE_ + r0[B.N.TOTAL_].NNDecimal();
                    }
                }
            }
            Cab.CHEQUE_ = Math.Round(Cab.CHEQUE_, 4);
            Cab.TRANFE_ = 0;
            foreach (DataRow r0 in DtTran().Rows)
            {
                if (r0[B.N.TIPOCF_].NNInt32() != 0)
                {
                    Cab.TRANFE_ = Cab.TRANFE_ + r0[B.N.IMPORT_].NNDecimal();
                }
            }
            Cab.TRANFE_ = Math.Round(Cab.TRANFE_, 4);
            Cab.TOTRET_ = 0;
            // This relies on CalcRetenciones having already written DIFERENCIA_ on these rows;
            // CalcTot runs it first.
            foreach (DataRow r0 in DtRetDin().Rows)
            {
                Cab.TOTRET_ = Cab.TOTRET_ + r0[B.N.DIFERENCIA_].NNDecimal();
            }
            Cab.TOTRET_ = Math.Round(Cab.TOTRET_, 4);
            Cab.DESCUE_ = 0;
            foreach (DataRow r0 in DtDtos().Rows)
            {
                // With automatic discounts, the row whose code equals AplicaACuentaEspecifica is
                // overwritten with Descuento - Recargo from CalcTotApli. It is summed like any
                // other row.
                if (AplicaDtosORecargosAuto)
                {
                    if (AplicaACuentaEspecifica == r0[B.N.CODIGO_].NNString())
                    {
                        r0[B.N.TOTAL_] = Descuento - Recargo;
                    }
                }
                Cab.DESCUE_ = Cab.DESCUE_ + r0[B.N.TOTAL_].NNDecimal();
            }
            Cab.DESCUE_ = Math.Round(Cab.DESCUE_, 2);
            Cab.TOTAL_ = Math.Round(Cab.EFECTI_ + Cab.TARCRE_ + Cab.TARDEB_ + Cab.CHEQUE_ + Cab.TRANFE_ + Cab.TOTRET_ + Cab.DESCUE_, 4);
            // In card-settlement mode with a non-empty AceptaDtosConIVADescri, the header's net,
            // no-grav, IVA and withholding amounts are added on top of the values.
            if (!string.IsNullOrEmpty(AceptaDtosConIVADescri()) && EnModoLiqTar)
            {
                Cab.TOTAL_ = Math.Round(Cab.TOTAL_ + Cab.NETO1_ + Cab.NETO2_ + Cab.NOGRAB_ + Cab.IVA1_ + Cab.IVA2_ + Cab.RETIVA_, 4);
            }
            // difRedo is the difference between the 2-decimal total and the 4-decimal total.
            // Example: 100.1251 rounds to 100.13, giving 0.0049.
            difRedo = Math.Round(Cab.TOTAL_, 2) - Cab.TOTAL_;
            Cab.TOTAL_ = Math.Round(Cab.TOTAL_, 2);
        }

        public void CalcTot()
        {
            // Returns at once if a calculation is already running. The finally block clears the
            // flag even when a step throws, so later calls are not blocked.
            if (EstoyCalculando) return;
            try
            {
                EstoyCalculando = true;
                // The order is fixed: the applied total or coupons first, then withholdings, then
                // values, because each step reads fields written by the one before it.
                if (EsPagos || EsCobros)
                {
                    if (!EnModoLiqTar)
                    {
                        CalcTotApli();
                    }
                    else
                    {
                        CalcTotCupones();
                    }
                    CalcRetenciones();
                    CalcTotValores();
                }
                else
                {
                    CalcTotArt();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
            finally
            {
                EstoyCalculando = false;
            }
        }

        /// <summary>
        /// Computes the expected markup of a sale as a percentage over cost. For anything other
        /// than sales with detail rows, Rentabilidad is just left at 0.
        /// </summary>
        public void CalcularRentabilidadGlobal()
        {
            Rentabilidad = 0;
            decimal CosSinIVA = 0;
            decimal VenSinIVA = 0;
            decimal DescuentoGlobal = Cab.PORDES_;
            //Calcula la rentabilidad esperada por venta
            if (EsVentas && DtDet().Rows.Count > 0)
            {
                foreach (DataRow r0 in DtDet().Rows)
                {
                    // Deleted and detached rows are skipped; reading a deleted row's current
                    // values throws.
                    if (r0.RowState != DataRowState.Deleted && r0.RowState != DataRowState.Detached)
                    {
                        decimal Cantidad = r0[B.N.UNIDADES_].NNDecimal();
                        if (Cantidad != 0 && r0[B.N.PRECIO_].NNDecimal() != 0
                            && r0[B.N.PRODUCTO_].NNString() != "S")
                        {
                            CosSinIVA += Math.Round(Cantidad * r0[B.N.COSTO_].NNDecimal(), 2);
                            // The sale side applies the header discount. Example: PRENETO_ 100, 2
                            // units and PORDES_ 10 give 180.
                            VenSinIVA += Math.Round(r0[B.N.PRENETO_].NNDecimal() * Cantidad * (decimal.One - DescuentoGlobal / 100), 2);
                        }
                    }
                }
                if (CosSinIVA != 0 && VenSinIVA != 0)
                {
                    // Example: cost 80 and net sale 100 give (100 / 80 - 1) * 100 = 25.00.
                    Rentabilidad = Math.Round((VenSinIVA / CosSinIVA - decimal.One) * 100, 2);
                }
                else
                {
                    Rentabilidad = 0;
                }
            }
        }

        /// <summary>
        /// Rebuilds the article voucher's totals from DtDet. It then computes or sums perceptions
        /// depending on the voucher type, derives TOTAL_ and difRedo, and sums the value tables.
        /// </summary>
        public void CalcTotArt()
        {
            Cab.TOTAL_ = 0;
            Cab.NETO1_ = 0;
            Cab.NETO2_ = 0;
            Cab.NOGRAB_ = 0;
            Cab.IVA1_ = 0;
            Cab.ALICU1_ = 0;
            Cab.IVA2_ = 0;
            Cab.ALICU2_ = 0;
            Cab.DESCUE_ = 0;
            Cab.IMPINT_ = 0;
            // The perception fields are reset only under this condition. Otherwise they keep their
            // current values and are added into TOTAL_ as they are.
            if (EsVentas || CalculaPercepIIBBNLP ||
                (DtInfoPerIBR != null && DtInfoPerIBR.Rows.Count > 0) || 
                (DtInfoPerMun != null && DtInfoPerMun.Rows.Count > 0))
            {
                Cab.DEDNET_ = 0;
                Cab.DEDALI_ = 0;
                Cab.RETDGR_ = 0;

                Cab.DEDNE2_ = 0;
                Cab.DEDAL2_ = 0;
                Cab.RETGAN_ = 0;
                Cab.DEDNOG_ = 0;
                Cab.DEDPER_ = 0;
                Cab.RETIVA_ = 0;
            }
            Cab.DEDTOT_ = 0;

            decimal Desc = Cab.PORDES_;
            bool DiscrIVA = !this.DiscrIVA();
            // CanAlic is 1 until the first taxed line, whose rate becomes ALICU1_. Later lines at
            // that rate join bucket 1 and any other rate goes to bucket 2. Example: 21, 10.5, 21
            // puts 10.5 in bucket 2, and ALICU2_ keeps the rate of the last such line.
            int CanAlic = 1;
            CanLineas = 0;
            CanArticulos = 0;
            CanBultos = 0;
            CanKilos = 0;
            CanCajas = 0;

            foreach (DataRow r0 in DtDet().Rows)
            {
                if (r0.RowState != DataRowState.Deleted && r0.RowState != DataRowState.Detached)
                {
                    decimal Cantidad = r0[B.N.UNIDADES_].NNDecimal();
                    // Lines with zero units, or with PRODUCTO_ "S", are excluded from the counts
                    // and from every total.
                    if (Cantidad != 0
                      && r0[B.N.PRODUCTO_].NNString() != "S")
                    {
                        CanLineas++;
                        CanArticulos += Cantidad;
                        CanBultos += r0[B.N.BULTOS_].NNDecimal();
                        CanKilos += r0[B.N.KILOS_].NNDecimal();
                        CanCajas += r0[B.N.CAJAS_].NNDecimal();

                        if (r0[B.N.ALIC_].NNDecimal() == 0)
                        {
                            // Zero-rate lines go to no-grav, and like the taxed lines they are
                            // scaled by CO_LOCALMON and the header discount factor.
                            Cab.NOGRAB_ = Cab.NOGRAB_ + r0[B.N.CO_ST].NNDecimal() * r0[B.N.CO_LOCALMON].NNDecimal() * (decimal.One - Desc / 100);
                        }
                        else
                        {
                            if (CanAlic == 1 || Cab.ALICU1_ == r0[B.N.ALIC_].NNDecimal())
                            {
                                Cab.ALICU1_ = r0[B.N.ALIC_].NNDecimal();
                                Cab.IVA1_ = Cab.IVA1_ + r0[B.N.IVA_].NNDecimal() * r0[B.N.CO_LOCALMON].NNDecimal()
                                    * (decimal.One - Desc / 100);
                                Cab.NETO1_ = Cab.NETO1_ + r0[B.N.CO_ST].NNDecimal() * r0[B.N.CO_LOCALMON].NNDecimal()
                                    * (decimal.One - Desc / 100);
                            }
                            else
                            {
                                Cab.ALICU2_ = r0[B.N.ALIC_].NNDecimal();
                                Cab.IVA2_ = Cab.IVA2_ + r0[B.N.IVA_].NNDecimal() * r0[B.N.CO_LOCALMON].NNDecimal()
                                    * (decimal.One - Desc / 100);
                                Cab.NETO2_ = Cab.NETO2_ + r0[B.N.CO_ST].NNDecimal() * r0[B.N.CO_LOCALMON].NNDecimal()
                                    * (decimal.One - Desc / 100);
                            }
                            CanAlic = CanAlic + 1;
                        }
                        // The discount is the line's own COSDES_ plus the header-discount share of
                        // its CO_ST.
                        Cab.DESCUE_ = Cab.DESCUE_ + r0[B.N.COSDES_].NNDecimal()
                            + r0[B.N.CO_ST].NNDecimal() / 100 * Desc * r0[B.N.CO_LOCALMON].NNDecimal();
                        Cab.IMPINT_ = Cab.IMPINT_ + r0[B.N.CO_LOCALMON].NNDecimal() * r0[B.N.CANTID_].NNDecimal();
                        // Only lines whose product equals CodArtSobreFac feed DEDTOT_.
                        if (r0[B.N.PRODUCTO_].NNString() == CodArtSobreFac)
                        {
                            Cab.DEDTOT_ = Cab.DEDTOT_ + r0[B.N.IMPDIF_].NNDecimal() * r0[B.N.CO_LOCALMON].NNDecimal();
                        }
                    }
                }
            }
            Cab.NETO1_ = Math.Round(Cab.NETO1_, 4);
            Cab.NETO2_ = Math.Round(Cab.NETO2_, 4);
            Cab.IMPINT_ = Math.Round(Cab.IMPINT_, 4);
            // IMPINT_ is rounded on its own and then folded into NOGRAB_, so it reaches TOTAL_
            // through NOGRAB_.
            Cab.NOGRAB_ = Math.Round(Cab.NOGRAB_ + Cab.IMPINT_, 4);
            Cab.IVA1_ = Math.Round(Cab.IVA1_, 4);
            Cab.IVA2_ = Math.Round(Cab.IVA2_, 4);
            Cab.DESCUE_ = Math.Round(Cab.DESCUE_, 4);
            if (EsCompras)
            {
                if (CalculaPercepIIBBNLP)
                {
                    CalcPercepcionesPorCompras();
                }
                else
                {
                    // Without computed perceptions, purchases take RETDGR_ straight from the
                    // perception grid, when one is in use.
                    if (ConGrillaDePercepciones())
                    {
                        Cab.RETDGR_ = 0;
                        foreach (DataRow r0 in DtPer().Rows)
                        {
                            Cab.RETDGR_ = Cab.RETDGR_ + r0[B.N.TOTAL_].NNDecimal();
                        }
                    }
                }
                InfoPerIBRVtas = decimal.Zero;
                InfoPerIBRVtasNeto = decimal.Zero;
                // Informed perceptions are added onto RETDGR_ and DEDNET_, and DEDALI_ becomes the
                // effective rate. Example: 30 over 1000 gives 3.00.
                if (DtInfoPerIBR != null && DtInfoPerIBR.Rows.Count > 0)
                {
                    foreach (DataRow r in DtInfoPerIBR.Rows)
                    {
                        InfoPerIBRVtasNeto += r[B.N.NETO_].NNDecimal();
                        InfoPerIBRVtas += r[B.N.COSDES_].NNDecimal();
                    }
                    Cab.RETDGR_ += InfoPerIBRVtas;
                    Cab.DEDNET_ += InfoPerIBRVtasNeto;
                    Cab.DEDALI_ = Math.Round(Cab.RETDGR_ / Cab.DEDNET_ * 100, 2);
                }

                InfoPerMunVtas = decimal.Zero;
                InfoPerMunVtasNeto = decimal.Zero;
                // The same accumulation is done for the second perception group, into RETGAN_,
                // DEDNE2_ and DEDAL2_.
                if (DtInfoPerMun != null && DtInfoPerMun.Rows.Count > 0)
                {
                    foreach (DataRow r in DtInfoPerMun.Rows)
                    {
                        InfoPerMunVtasNeto += r[B.N.NETO_].NNDecimal();
                        InfoPerMunVtas += r[B.N.COSDES_].NNDecimal();
                    }
                    Cab.RETGAN_ += InfoPerMunVtas;
                    Cab.DEDNE2_ += InfoPerMunVtasNeto;
                    Cab.DEDAL2_ = Math.Round(Cab.RETGAN_ / Cab.DEDNE2_ * 100, 2);
                }

            }
            else
            {
                // A voucher built from another one (EsApartirDe set by SetearDatos) reuses the
                // original's perceptions. This happens only while the taxable base still equals
                // NetoOriginal; any change recalculates them.
                if (!string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == B.N.r &&
                    TomaPercepOriginal)
                {
                    if (NetoOriginal != Cab.NETO1_ + Cab.NETO2_ + Cab.NOGRAB_)
                    {
                        CalcPercepcionesPorVentas();
                    }
                    else
                    {
                        SumaPercepcionesDelOrigen();
                    }
                }
                else
                {
                    CalcPercepcionesPorVentas();
                }
            }
            Cab.TOTAL_ = Cab.NETO1_ + Cab.NETO2_ + Cab.NOGRAB_ + Cab.IVA1_ + Cab.IVA2_ + Cab.RETIVA_
                + Cab.RETDGR_ + Cab.RETGAN_;
            // Unlike CalcTotValores, difRedo here is measured on the amount converted by TASA_.
            difRedo = Math.Round(Cab.TOTAL_ * Cab.TASA_, 2) - Cab.TOTAL_ * Cab.TASA_;
            Cab.TOTAL_ = Math.Round(Cab.TOTAL_, 2);
            Cab.EFECTI_ = 0;
            // This branch sums the TOTAL_ column of DtEfe and takes every coupon, with no number
            // or principal filter.
            foreach (DataRow r0 in DtEfe().Rows)
            {
                Cab.EFECTI_ = Cab.EFECTI_ + r0[B.N.TOTAL_].NNDecimal();
            }
            Cab.TARCRE_ = 0;
            Cab.TARDEB_ = 0;
            foreach (DataRow r0 in DtCup().Rows)
            {
                if (r0[B.N.AFECTAQUE_].NNInt16() == 2)
                {
                    Cab.TARDEB_ = Cab.TARDEB_ + r0[B.N.TOTAL_].NNDecimal();
                }
                else
                {
                    Cab.TARCRE_ = Cab.TARCRE_ + r0[B.N.TOTAL_].NNDecimal();
                }
            }
            Cab.TARCRE_ = Math.Round(Cab.TARCRE_, 4);
            Cab.TARDEB_ = Math.Round(Cab.TARDEB_, 4);
            Cab.TRANFE_ = 0;
            foreach (DataRow r0 in DtTran().Rows)
            {
                if (r0[B.N.TIPOCF_].NNInt32() != 0)
                {
                    Cab.TRANFE_ = Cab.TRANFE_ + r0[B.N.IMPORT_].NNDecimal();
                }
            }
            Cab.TRANFE_ = Math.Round(Cab.TRANFE_, 4);
        }

        /// <summary>
        /// Records each application of a collection or payment and cancels checks whose destination
        /// entry is covered. Any failed write or lookup throws, which stops the remaining rows.
        /// </summary>
        public void GrabarAplicaciones()
        {
            if ((EsCobros || EsPagos) && DtApli().Rows.Count > 0)
            {
                DETAPLICACIONES DetApli = new DETAPLICACIONES(EN);
                DataRow[] r0A = DtApli().Select(B.N.ASTERISCO);
                MOVCHEQUES3 apliCheque = new MOVCHEQUES3(EN);
                CHEQUES3 apliChe = new CHEQUES3(EN);
                MOVCONTABLES apliOP = new MOVCONTABLES(EN);
                // The same DetApli and apliCheque objects are reused on every row, with their
                // fields overwritten each time.
                foreach (DataRow r0B in r0A)
                {
                    DetApli.ORIGEN_ = Asi.NUMERO_;
                    DetApli.DESTIN_ = r0B[B.N.ASIENT_].NNInt32();
                    DetApli.MONTO_ = r0B[B.N.SUBTOT_].NNDecimal();
                    if (!DetApli.Agregar())
                    {
                        throw new Exception(B.SailEx.SP_CUENTAS_CORRIENTES__El_asiento_ + DetApli.MONTO_.ToString());
                    }
                    // Both parameters must be added before GetNumber, which looks up a check in
                    // portfolio (CARTERA_) state for the destination entry. A result of 0 means
                    // there is none, and the row ends after its application is written.
                    EN.DB.AddParameter(B.N.x, DetApli.DESTIN_);
                    EN.DB.AddParameter(B.TesEx.ESTRE_, FuncionesComunes.EEstadosCheques.CARTERA_);
                    apliCheque.ASIENT_ = DetApli.DESTIN_;
                    apliCheque.NUMINT_ = EN.DB.GetNumber(B.TesEx.SP_STOCK_CHEQUES__Cheques_Asient);
                    if (apliCheque.NUMINT_ != 0)
                    {
                        if (!apliCheque.Validar()) throw new Exception(B.SCE.NO_SE_ENCONTRO_EL_CHEQUE);
                        apliChe.NUMINT_ = apliCheque.NUMINT_;
                        if (!apliChe.Validar()) throw new Exception(B.TesEx.SP_STOCK_CHEQUES__No_encontre_el_cheq);
                        apliOP.ASIENT_ = apliCheque.ASIENT_;
                        if (!apliOP.Validar())
                            throw new Exception(B.SP.x_SP_CUENTAS_CORRIENTES__No_encontre_asiento);
                        if ((apliOP.TOTAL_ - Saldo(apliOP.ASIENT_)) >= apliChe.MONTO_)
                        {
                            apliCheque.ESTADO_ = (short)FuncionesComunes.EEstadosCheques.ecCancelado;
                            apliCheque.FECHA_ = Asi.FECHA_;
                            apliCheque.ASIENT_ = Asi.NUMERO_;
                            apliCheque.REGLON_ = 1;
                            apliCheque.CAJA_ = TurnoCaja;
                            if (!apliCheque.Agregar())
                                throw new Exception(B.TesEx.SP_STOCK_CHEQUES__No_pude_agregar_el_m);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Loads the voucher stored under entry nAsi into the working state. Nothing is set when
        /// Cab.Validar() fails.
        /// </summary>
        public void SetearDatos(int nAsi, string newCod = "", bool SinGenerar = false)
        {
            Cab.ASIENT_ = nAsi;
            if (Cab.Validar())
            {
                NroComGraba = Cab.NROCOM_;
                // With a new code, the loaded record becomes the basis of a new voucher.
                // EsApartirDe records its origin and is appended to OBSERV_; CalcTotArt later uses
                // it to decide on reusing perceptions.
                if (!string.IsNullOrEmpty(newCod))
                {
                    EsApartirDe = Cab.COMPRO_ + B.N.r + NroComMostrar + '.' + nAsi.ToString();
                    Codigo = newCod;
                    Cab.OBSERV_ = Cab.OBSERV_ + ". " + EsApartirDe;
                }
                else
                {
                    Codigo = Cab.COMPRO_;
                }
                Asi.NUMERO_ = nAsi;
                Asi.Validar();
                NroCtaCte = Cab.CTACTE_;
                NroCtaCteTit = Cab.NUMTIT_;
                // The talonario is reset only for generated vouchers, and never when SinGenerar is
                // passed.
                if (EsGenerado && !SinGenerar)
                {
                    SetTalonario(Letra, PtoVta);
                }
                // The parameter must be added before GetNumber so that the seller lookup sees this
                // entry.
                EN.DB.AddParameter(B.N.x, nAsi);
                MV.ASIENT_ = nAsi;
                MV.VENDED_ = EN.GetNumber(B.CN.SP_CUENTAS_CORRIENTES__Obtener_Vendedor).NNInt16();
                MV.Validar();
                // TurnoCaja is kept for the check movements written in GrabarAplicaciones.
                TurnoCaja = EN.GetNumber(B.N.S_S).NNInt32();
                Mon.NUMERO_ = Cab.MONEDA_;
                Mon.Validar();
                // For currency 1, and whenever SinGenerar is set, DesAplicoTasa is not called.
                if (Cab.MONEDA_ != 1 && !SinGenerar)
                {
                    DesAplicoTasa();
                }
                if (TomaPercepOriginal)
                {
                    // NetoOriginal is captured from the loaded header before any recalculation, so
                    // that CalcTotArt can tell whether the taxable base has changed.
                    NetoOriginal = Cab.NETO1_ + Cab.NETO2_ + Cab.NOGRAB_;
                    DtDetImp(nAsi);
                }
            }
        }
    }
}
