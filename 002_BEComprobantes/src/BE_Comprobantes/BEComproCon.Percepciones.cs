/*
 * Computes tax perceptions (IVA, IIBB and MUNICIPAL) for a voucher, evaluates a chain of retention
 * formulas, and moves order quantities to history for an accounting entry. Both perception paths,
 * sales and purchases, follow the same steps on the enabled rows of DtDetImp(0): they zero BASPED,
 * PORPED and IMPPED, build each row's base, then turn the base into a rate and an amount. They add
 * the results into the running totals of Cab. The sales path reads Tit, Cta, Locali and RegIBR,
 * and the purchase path reads Tit, Cta, Locali, RegIBR and Cab.DESCUE_. SumaPercepcionesDelOrigen
 * adds amounts already stored in the rows into those same Cab totals without recomputing them.
 * EvaluarFormulas walks arrayRet in order and can jump forward; FormatQuery runs a query whose
 * single result is inserted into a formula.
 */
using BE_Comprobantes;
using SylaVel;
using BE_Stock;
using BE_Ventas;
using BE_Ws_Afip;
using Comunes;
using Dapper;
using SqlKata;
using StorageSystem;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using static BE_Comprobantes.BEComproCon;
using static Comunes.FuncionesComunes;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {

        /// <summary>
        /// Collects the distinct PEDIDO values reachable from the given entry id. For each order it
        /// reads the DETMOVSON_{order} rows with CANHIS above zero. For every such row it sets
        /// CANHIS_ to the historic quantity and lowers CANTID_ by that amount. All reads run inside
        /// EN.DB.command.Transaction, so they see uncommitted changes made earlier in the same
        /// transaction.
        /// </summary>
        private void PasarPedidosAHistoricos(int idAsiento)
        {
            // Selects each order number once, through CTACTELIN rows joined to DETMOVNO and
            // filtered by DETMOVNO's entry id.
            var qry = new Query(S.t.CTACTELIN)
                      .Select(S.f(S.t.CTACTELIN)[S.c.PEDIDO, S.u.DISTINCT])
                      .Join(S.t.DETMOVNO, S.f(S.t.DETMOVNO)[S.c.IDASIE], S.f(S.t.CTACTELIN)[nameof(CTACTELIN.IDIMPUTAASIEN)], S.f(S.t.CTACTELIN)[S.c.SIGNO], S.f(S.t.DETMOVNO)[S.c.SIGNO])
                      .Where(S.f(S.t.DETMOVNO)[S.c.IDASIE], idAsiento)
                      .Distinct();

            // The Firebird dialect compiler is created once and reused for the per-order queries
            // inside the loop.
            var compiler = new SqlKata.Compilers.FirebirdCompiler();
            var sqlResult = compiler.Compile(qry);
            // Verificamos si tiene Pedidos.
            List<int> arrayCampos = EN.DB.connection.Query<int>(sqlResult.Sql, sqlResult.NamedBindings, transaction: EN.DB.command.Transaction).ToList();

            // An entry with no linked orders leaves every detail untouched.
            if (arrayCampos != null && arrayCampos.Count > 0)
            {
                foreach (int idCampo in arrayCampos) // Recorremos todos los pedidos del asiento en curso.
                {
                    // The table name is built from the order number, and idCampo is an int, so
                    // only digits are interpolated. Rows with CANHIS of zero or below are left
                    // out, so they are never rewritten.
                    var qryPedDet = new Query()
                        .FromRaw($"DETMOVSON_{idCampo}")
                        .Select(S.c.NUMINT, "CANTID", "CANHIS")
                        .Where("CANHIS", ">", 0);

                    var sqlResultPedDet = compiler.Compile(qryPedDet);
                    // Obtenemos los detalles del pedidos.
                    List<(int NUMINT_, decimal Cantid_, decimal Canhis_)> arrayPedDet = EN.DB.connection.Query<(int, decimal, decimal)>(sqlResultPedDet.Sql, sqlResultPedDet.NamedBindings, transaction: EN.DB.command.Transaction).ToList();
                    // One DETMOVNOCONART object is reused for every row. Its key NUMINT_ is set
                    // first, and quantities are written and saved only when Validar returns true;
                    // rows that fail Validar are skipped without error.
                    DETMOVNOCONART detCon = new DETMOVNOCONART(EN);
                    foreach (var item in arrayPedDet) // Recorremos los detalles del pedidos.
                    {
                        detCon.NUMINT_ = item.NUMINT_;
                        if (detCon.Validar())
                        {
                            detCon.CANHIS_ = item.Canhis_;
                            // Example: a row with CANTID 10 and CANHIS 4 is saved with CANHIS_ 4
                            // and CANTID_ 6.
                            detCon.CANTID_ = (item.Cantid_ - item.Canhis_);
                            detCon.Modificar();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// For each enabled tax row, this adds the stored IMPPED and BASPED into the Cab totals for
        /// that tax type and then recomputes the aggregate percentage. It never resets the Cab
        /// totals, so the amounts add onto whatever Cab already holds. Rows with a zero base are
        /// ignored.
        /// </summary>
        private void SumaPercepcionesDelOrigen()
        {
            IMPUESTOS imp = new IMPUESTOS(EN);
            foreach (System.Data.DataRow dr in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
            {
                imp.SetProperty(dr);
                decimal dBasePercep = NNDecimal(dr["BASPED"]);
                decimal dImportePercep = NNDecimal(dr["IMPPED"]);
                // The tax type read into imp decides the bucket. IVA uses RETIVA_/DEDNOG_/DEDPER_,
                // IIBB uses RETDGR_/DEDNET_/DEDALI_, and MUNICIPAL uses RETGAN_/DEDNE2_/DEDAL2_.
                // Any other type is ignored.
                switch ((ETipoImpuesto)imp.TIPO_)
                {
                    case ETipoImpuesto.IVA:
                        {
                            if (CalculaPercepIVA)
                            {
                                if (dBasePercep != 0)
                                {
                                    Cab.RETIVA_ += dImportePercep;
                                    Cab.DEDNOG_ += dBasePercep;
                                    // The percentage comes from the running totals, not from the
                                    // row's own rate. Example: totals of 30 over 1000 plus a row
                                    // of 20 over 500 give 50 / 1500 * 100 = 3.333, which rounds to
                                    // 3.33.
                                    Cab.DEDPER_ = Math.Round(Cab.RETIVA_ / Cab.DEDNOG_ * 100, 2);
                                }
                            }
                        }
                        break;
                    case ETipoImpuesto.IIBB:
                        {
                            if (CalculaPercepIIBB)
                            {
                                if (dBasePercep != 0)
                                {
                                    Cab.RETDGR_ += dImportePercep;
                                    Cab.DEDNET_ += dBasePercep;
                                    Cab.DEDALI_ = Math.Round(Cab.RETDGR_ / Cab.DEDNET_ * 100, 2);
                                }
                            }
                        }
                        break;
                    case ETipoImpuesto.MUNICIPAL:
                        {
                            if (CalculaPercepMunicipal)
                            {
                                if (dBasePercep != 0)
                                {
                                    Cab.RETGAN_ += dImportePercep;
                                    Cab.DEDNE2_ += dBasePercep;
                                    Cab.DEDAL2_ = Math.Round(Cab.RETGAN_ / Cab.DEDNE2_ * 100, 2);
                                }
                            }
                        }
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Recomputes sales perceptions in three passes over the enabled tax rows of DtDetImp(0).
        /// The first pass zeroes them. The second adds the taxable amount of every qualifying
        /// detail line into each tax row's BASPED. The third turns each base into a rate and an
        /// amount, adds them into the Cab totals and writes PORPED and IMPPED back. Nothing happens
        /// when DtDetImp(0) is null or has no enabled rows.
        /// </summary>
        private void CalcPercepcionesPorVentas()
        {
            // The header discount percentage is applied to every line as (1 - porDes / 100).
            // Example: with porDes 10, each line counts at 90 percent.
            decimal porDes = Cab.PORDES_; // 20230327
            // True when DiscrIVA() returns false. Together with APLMOD equal to Venta, this makes
            // the line base include its IVA.
            bool bPonerEnCero = !DiscrIVA();
            if (DtDetImp(0) != null)
            {
                // Returning here leaves both Cab and the tax rows exactly as they were.
                if (DtDetImp(0).Select(S.c.HABILITADO + " <> 0").Length == 0)
                {
                    return;
                }
                // The reset is needed because the next pass adds into BASPED. Without it, a second
                // call would double the bases.
                foreach (DataRow dr in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
                {
                    dr["BASPED"] = 0;
                    dr["PORPED"] = 0;
                    dr["IMPPED"] = 0;
                }
                IMPUESTOS imp = new IMPUESTOS(EN);
                // 20230327
                foreach (System.Data.DataRow dr in DtDet().Rows)
                {
                    // Deleted rows must be skipped because reading their current values throws.
                    // Detached rows are skipped as well.
                    if (dr.RowState == DataRowState.Deleted || dr.RowState == DataRowState.Detached) continue;
                    decimal cantidad = NNDecimal(dr[S.c.CANTID]);
                    // 20240212. Ponemos esta validación porque si es Artíulo Fantasma no debería de entrar para tomar los Productos que calculan.
                    // Solo los conceptos de Artículo Fantasma por ende CodigoArticulo <> '%IVANODISCRIMINADO%'
                    // 20230131
                    if (cantidad != 0 && NNDecimal(dr[S.c.IMPORT]) != 0 && NNString(dr[S.c.CODART]) != ConceptoCierreIVANoDiscriminado)
                    {
                        // Every qualifying line visits every enabled tax row. dValPer restarts at
                        // zero for each pair, so a tax that does not apply to the line adds
                        // nothing to its base.
                        foreach (DataRow dri in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
                        {
                            imp.SetProperty(dri);
                            decimal dValPer = 0;
                            switch ((ETipoImpuesto)imp.TIPO_)
                            {
                                case ETipoImpuesto.IVA:
                                    {
                                        // The IVA case passes imp.TIPPRO_ as the product kind,
                                        // while IIBB and MUNICIPAL pass the tax row's ORIGEN
                                        // column. IVA also counts a line only when the line's
                                        // DESPOR equals the tax's IVA_ rate.
                                        if (CalculaPercepIVA && EsProductoDePercepcion(NNInt16(dr[S.c.ORIGEN]), imp.TIPPRO_)
                                            && EsArticuloDePercepcion(imp.NUMERO_, NNString(dr[S.c.CODIG])))
                                        {
                                            if (NNDecimal(dr[S.c.DESPOR]) == imp.IVA_)
                                            {
                                                // The single & evaluates both operands but gives the
                                                // same result as &&. Example: UNITAR 100, CANTID 2,
                                                // porDes 10 and DESPOR 21 give 100 * 2 * 0.9 * 1.21
                                                // = 217.8 with IVA included, or 180 without it.
                                                if (NNInt16(dri["APLMOD"]) == (int)EFormaOperacion.Venta & bPonerEnCero)
                                                {
                                                    dValPer = NNDecimal(dr[S.c.UNITAR]) * NNDecimal(dr[S.c.CANTID]) * (1 - (porDes / 100)) * (1 + (NNDecimal(dr[S.c.DESPOR]) / 100));
                                                }
                                                else
                                                {
                                                    dValPer = NNDecimal(dr[S.c.UNITAR]) * NNDecimal(dr[S.c.CANTID]) * (1 - (porDes / 100));
                                                }
                                            }
                                        }
                                    }
                                    break;
                                case ETipoImpuesto.IIBB:
                                    {
                                        if (CalculaPercepIIBB)
                                        {
                                            if (EsProductoDePercepcion(NNInt16(dr[S.c.ORIGEN]), NNString(dri[S.c.ORIGEN]))
                                            && EsArticuloDePercepcion(imp.NUMERO_, NNString(dr[S.c.CODIG])))
                                            {
                                                // 20221128.
                                                // Para las Facturas 'A' de Compras que es 'Exento en Cliente Gravado en Cliente' y 'Discrimina' por ende se tiene que agregar
                                                // el IVA ' (1 + (NNDecimal(dr[S.c.DESPOR]) / 100))' al cálculo de la Percepción de IIBB.
                                                if (NNInt16(dri["APLMOD"]) == (int)EFormaOperacion.Venta & bPonerEnCero)
                                                {
                                                    dValPer = NNDecimal(dr[S.c.UNITAR]) * NNDecimal(dr[S.c.CANTID]) * (1 - (porDes / 100)) * (1 + (NNDecimal(dr[S.c.DESPOR]) / 100));
                                                }
                                                else
                                                {
                                                    dValPer = NNDecimal(dr[S.c.UNITAR]) * NNDecimal(dr[S.c.CANTID]) * (1 - (porDes / 100));
                                                }
                                            }
                                        }
                                    }
                                    break;
                                case ETipoImpuesto.MUNICIPAL:
                                    {
                                        if (CalculaPercepMunicipal)
                                        {
                                            if (EsProductoDePercepcion(NNInt16(dr[S.c.ORIGEN]), NNString(dri[S.c.ORIGEN]))
                                            && EsArticuloDePercepcion(imp.NUMERO_, NNString(dr[S.c.CODIG])))
                                            {
                                                if (NNInt16(dri["APLMOD"]) == (int)EFormaOperacion.Venta & bPonerEnCero)
                                                {
                                                    dValPer = NNDecimal(dr[S.c.UNITAR]) * NNDecimal(dr[S.c.CANTID]) * (1 - (porDes / 100)) * (1 + (NNDecimal(dr[S.c.DESPOR]) / 100));
                                                }
                                                else
                                                {
                                                    dValPer = NNDecimal(dr[S.c.UNITAR]) * NNDecimal(dr[S.c.CANTID]) * (1 - (porDes / 100));
                                                }
                                            }
                                        }
                                    }
                                    break;
                                default:
                                    break;
                            }
                            // The base is the sum over all qualifying lines. Non-qualifying pairs
                            // add zero.
                            dri["BASPED"] = NNDecimal(dri["BASPED"]) + dValPer;
                        }
                    }
                }
                // Third pass: each enabled row's base becomes a rate and an amount, and the row's
                // results are added into Cab.
                foreach (System.Data.DataRow dr in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
                {
                    imp.SetProperty(dr);
                    // Excluded subjects keep their base, but their IMPPED and PORPED stay at the
                    // zero set by the reset, and Cab is not touched.
                    if (EsSujetoExcluidoPercep(imp.NOSUJE_)) continue;
                    decimal dBase = NNDecimal(dr["BASPED"]);
                    decimal dValorPercep = 0;
                    decimal dAlicuota = 0;
                    switch ((ETipoImpuesto)imp.TIPO_)
                    {
                        case ETipoImpuesto.IVA:
                            {
                                if (CalculaPercepIVA)
                                {
                                    if (dBase != 0)
                                    {
                                        // When Tit.NOPERC_ is set, the IVA row adds nothing to
                                        // Cab. When the locality test fails, the amount stays zero
                                        // but the base is still added to DEDNOG_.
                                        if ((!Tit.NOPERC_))
                                        {
                                            if (imp.PTODOS_ || imp.LOCALI_ == Tit.LOCALI_)
                                            {
                                                dAlicuota = imp.ALICUO_;
                                                // The amount is rounded to 4 decimals. Example: a
                                                // rate of 3 on a base of 1000 gives 30.0000.
                                                dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                // 20230228. Para No aplicar cuando el monto es menor al mínimo determinado por impuesto.
                                                if (dValorPercep < imp.MINIMO_ && !string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == S.c.POSITIVO && !TomaPercepOriginal)
                                                {
                                                    dValorPercep = 0;
                                                    dAlicuota = 0;
                                                }
                                            }
                                            Cab.RETIVA_ += dValorPercep;
                                            Cab.DEDNOG_ += dBase;
                                            Cab.DEDPER_ = Math.Round(Cab.RETIVA_ / Cab.DEDNOG_ * 100, 2);
                                        }
                                    }
                                }
                            }
                            break;
                        case ETipoImpuesto.IIBB:
                            {
                                if (CalculaPercepIIBB)
                                {
                                    if (dBase != 0)
                                    {
                                        bool padron = false;
                                        // Looks up a rate for this tax and the holder's CUIT.
                                        // padron reports by ref whether the holder was found.
                                        decimal dAlicuotaPadron = GetAlicuotaPercepPadron(imp.NUMERO_, Tit.CUIT_, ref padron);
                                        // 20260127
                                        Locali.NUMERO_ = Tit.LOCALI_;
                                        // Because | binds tighter than &&, this reads as Validar()
                                        // && (province matches | padron). Locali.Validar() must
                                        // therefore succeed even for holders found in the padron.
                                        if (Locali.Validar() && (imp.PTODOS_ || imp.PROVIN_ == Locali.PROVIN_) | padron)
                                        {
                                            // A padron hit with a zero rate yields no perception.
                                            // A tax marked PADRON_ whose holder is not in the
                                            // padron falls through both branches and also yields
                                            // zero.
                                            if (padron)
                                            {
                                                if (dAlicuotaPadron != 0)
                                                {
                                                    dAlicuota = dAlicuotaPadron;
                                                    // 20230314
                                                    if (imp.NROCMU_ == Cta.REGIBR_ && imp.PORCMU_ != 0)
                                                    {
                                                        // When the tax's NROCMU_ equals the account's IIBB
                                                        // regime and PORCMU_ is nonzero, only that
                                                        // percentage of the rate applies. Example: a rate of
                                                        // 3 with PORCMU_ 50 becomes 1.5.
                                                        dAlicuota = (dAlicuota / 100) * imp.PORCMU_;
                                                    }
                                                    dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                    // 20230228. Para No aplicar cuando el monto es menor al mínimo determinado por impuesto.
                                                    if (dValorPercep < imp.MINIMO_ && !string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == S.c.POSITIVO && !TomaPercepOriginal)
                                                    {
                                                        dValorPercep = 0;
                                                        dAlicuota = 0;
                                                    }
                                                }
                                            }
                                            else if (!imp.PADRON_)
                                            {
                                                // With ALICLI_ set, the rate and minimum come from
                                                // the account's IIBB regime, RegIBR keyed by
                                                // Cta.REGIBR_. If that regime fails Validar, the
                                                // amount stays zero.
                                                if (imp.ALICLI_)
                                                {
                                                    RegIBR.NUMERO_ = Cta.REGIBR_;
                                                    if (RegIBR.Validar())
                                                    {
                                                        dAlicuota = RegIBR.ALIPER_;
                                                        dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                        if (dValorPercep < RegIBR.MINPER_ && !string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == S.c.POSITIVO && !TomaPercepOriginal)
                                                        {
                                                            dValorPercep = 0;
                                                            dAlicuota = 0;
                                                        }
                                                    }
                                                }
                                                else
                                                {
                                                    dAlicuota = imp.ALICUO_;
                                                    // 20230314
                                                    if (imp.NROCMU_ == Cta.REGIBR_ && imp.PORCMU_ != 0)
                                                    {
                                                        dAlicuota = (dAlicuota / 100) * imp.PORCMU_;
                                                    }
                                                    dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                    // 20230228. Para No aplicar cuando el monto es menor al mínimo determinado por impuesto.
                                                    if (dValorPercep < imp.MINIMO_ && !string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == S.c.POSITIVO && !TomaPercepOriginal)
                                                    {
                                                        dValorPercep = 0;
                                                        dAlicuota = 0;
                                                    }
                                                }
                                            }
                                        }
                                        // Base and amount are added to Cab whenever the base is
                                        // nonzero, even when the province test failed and the
                                        // amount is zero.
                                        Cab.RETDGR_ += dValorPercep;
                                        Cab.DEDNET_ += dBase;
                                        Cab.DEDALI_ = Math.Round(Cab.RETDGR_ / Cab.DEDNET_ * 100, 2);
                                    }
                                }
                            }
                            break;
                        case ETipoImpuesto.MUNICIPAL:
                            {
                                if (CalculaPercepMunicipal)
                                {
                                    if (dBase != 0)
                                    {
                                        // MUNICIPAL applies only to the tax's own locality unless
                                        // PTODOS_ is set. ALICLI_ switches the rate and minimum to
                                        // the holder's REGGAN regime, which is loaded fresh each
                                        // time.
                                        if (imp.PTODOS_ || imp.LOCALI_ == Tit.LOCALI_)
                                        {
                                            if (imp.ALICLI_)
                                            {
                                                REGGAN reg = new REGGAN(EN) { NUMERO_ = Tit.REGGAN_ };
                                                if (reg.Validar())
                                                {
                                                    dAlicuota = reg.ALIPER_;
                                                    dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                    if (dValorPercep < reg.MINPER_ && !string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == S.c.POSITIVO && !TomaPercepOriginal)
                                                    {
                                                        dValorPercep = 0;
                                                        dAlicuota = 0;
                                                    }
                                                }
                                            }
                                            else
                                            {
                                                dAlicuota = imp.ALICUO_;
                                                dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                // 20230228. Para No aplicar cuando el monto es menor al mínimo determinado por impuesto.
                                                if (dValorPercep < imp.MINIMO_ && !string.IsNullOrEmpty(EsApartirDe) && Com.SIGNO_ == S.c.POSITIVO && !TomaPercepOriginal)
                                                {
                                                    dValorPercep = 0;
                                                    dAlicuota = 0;
                                                }
                                            }
                                        }
                                        // Cab receives the base even when the locality test fails.
                                        // DEDAL2_ is recomputed from the running totals, as in the
                                        // other buckets.
                                        Cab.RETGAN_ += dValorPercep;
                                        Cab.DEDNE2_ += dBase;
                                        Cab.DEDAL2_ = Math.Round(Cab.RETGAN_ / Cab.DEDNE2_ * 100, 2);
                                    }
                                }
                            }
                            break;
                        default:
                            break;
                    }
                    // PORPED stores the rate actually applied, which is zero when the minimum
                    // suppressed the amount.
                    dr["IMPPED"] = dValorPercep;
                    dr["PORPED"] = dAlicuota;
                }
            }
        }

        /// <summary>
        /// Purchase variant of the perception pass. It only handles IIBB when CalculaPercepIIBBNLP
        /// is set, and it takes the base from the header discount, not from detail lines. Like the
        /// sales path, it zeroes the enabled rows first and returns early when none are enabled.
        /// </summary>
        private void CalcPercepcionesPorCompras()
        {
            if (DtDetImp(0) != null)
            {
                if (DtDetImp(0).Select(S.c.HABILITADO + " <> 0").Length == 0)
                {
                    return;
                }
                foreach (DataRow dr in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
                {
                    dr["BASPED"] = 0;
                    dr["PORPED"] = 0;
                    dr["IMPPED"] = 0;
                }
                foreach (DataRow dr in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
                {
                    // The base is chosen by the row's CODORI column, while the later pass switches
                    // on imp.TIPO_.
                    switch ((ETipoImpuesto)NNInt16(dr[S.c.CODORI]))
                    {
                        case ETipoImpuesto.IIBB:
                            {
                                //20230720_IIBB_Con_Descuento
                                if (CalculaPercepIIBBNLP && NNInt16(dr["APLMOD"]) == (int)EFormaOperacion.Compra)
                                {
                                    // BASPED was just zeroed, so it ends up equal to Cab.DESCUE_.
                                    // Example: a discount of 200 gives a base of 200.
                                    dr["BASPED"] = NNDecimal(dr["BASPED"]) + Cab.DESCUE_;
                                }
                            }
                            break;
                        default:
                            break;
                    }
                }
                IMPUESTOS imp = new IMPUESTOS(EN);
                foreach (System.Data.DataRow dr in DtDetImp(0).Select(S.c.HABILITADO + " <> 0"))
                {
                    imp.SetProperty(dr);
                    if (EsSujetoExcluidoPercep(imp.NOSUJE_)) continue;
                    decimal dBase = NNDecimal(dr["BASPED"]);
                    decimal dValorPercep = 0;
                    decimal dAlicuota = 0;
                    switch ((ETipoImpuesto)imp.TIPO_)
                    {
                        case ETipoImpuesto.IIBB:
                            {
                                // 20241204
                                if (CalculaPercepIIBBNLP && dBase != 0)
                                {
                                    Locali.NUMERO_ = Tit.LOCALI_;
                                    if (Locali.Validar() && (imp.PTODOS_ || imp.PROVIN_ == Locali.PROVIN_))
                                    {
                                        if (imp.ALICLI_)
                                        {
                                            RegIBR.NUMERO_ = Cta.REGIBR_;
                                            if (RegIBR.Validar())
                                            {
                                                dAlicuota = RegIBR.ALIPER_;
                                                dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                                // Unlike the sales path, the minimum here is applied
                                                // unconditionally, with no EsApartirDe, sign or
                                                // TomaPercepOriginal test.
                                                if (dValorPercep < RegIBR.MINPER_)
                                                {
                                                    dValorPercep = 0;
                                                    dAlicuota = 0;
                                                }
                                            }
                                        }
                                        else
                                        {
                                            dAlicuota = imp.ALICUO_;
                                            dValorPercep = Math.Round(dAlicuota * dBase / 100, 4);
                                            if (dValorPercep < imp.MINIMO_)
                                            {
                                                dValorPercep = 0;
                                                dAlicuota = 0;
                                            }
                                        }
                                    }
                                    Cab.RETDGR_ += dValorPercep;
                                    Cab.DEDNET_ += dBase;
                                    // DEDALI_ is taken from this row's own amount and base, not
                                    // from the running totals. The zero-base guard above prevents
                                    // division by zero. Example: 30 over 1000 gives 3.00.
                                    Cab.DEDALI_ = Math.Round(dValorPercep / dBase * 100, 2);
                                }
                            }
                            break;
                        default:
                            break;
                    }
                    dr["IMPPED"] = dValorPercep;
                    dr["PORPED"] = dAlicuota;
                }
            }
        }

        /// <summary>
        /// Scans every row of DtDetImp(0), enabled or not, and returns IMPPED from the first row
        /// with APLMOD equal to Venta, a nonzero IMPPED and CODORI equal to MUNICIPAL. It returns 0
        /// when the flag is off or no row matches. The next two properties use the same filter, so
        /// they describe the same row as long as the table does not change between reads.
        /// </summary>
        public decimal RetIIBBNLP
        {
            get
            {
                // 20241204
                if (CalculaPercepIIBBNLP && DtDetImp(0) != null && DtDetImp(0).Rows.Count > 0)
                {
                    foreach (DataRow dr in DtDetImp(0).Rows)
                    {
                        if (NNInt16(dr["APLMOD"]) == (int)EFormaOperacion.Venta && NNDecimal(dr["IMPPED"]) != 0 && NNDecimal(dr[S.c.CODORI]) == (int)ETipoImpuesto.MUNICIPAL)
                        {
                            return NNDecimal(dr["IMPPED"]);
                        }
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// Returns the IMPORT column of the same row selected by RetIIBBNLP, not its BASPED.
        /// </summary>
        public decimal RetIIBBNLPBaseIm
        {
            get
            {
                if (CalculaPercepIIBBNLP && DtDetImp(0) != null && DtDetImp(0).Rows.Count > 0)
                {
                    foreach (DataRow dr in DtDetImp(0).Rows)
                    {
                        if (NNInt16(dr["APLMOD"]) == (int)EFormaOperacion.Venta && NNDecimal(dr["IMPPED"]) != 0 && NNDecimal(dr[S.c.CODORI]) == (int)ETipoImpuesto.MUNICIPAL)
                        {
                            return NNDecimal(dr[S.c.IMPORT]);
                        }
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// Returns the PORCTJ column of the same row selected by RetIIBBNLP, not its PORPED.
        /// </summary>
        public decimal RetIIBBNLPAlicuota
        {
            get
            {
                if (CalculaPercepIIBBNLP && DtDetImp(0) != null && DtDetImp(0).Rows.Count > 0)
                {
                    foreach (DataRow dr in DtDetImp(0).Rows)
                    {
                        if (NNInt16(dr["APLMOD"]) == (int)EFormaOperacion.Venta && NNDecimal(dr["IMPPED"]) != 0 && NNDecimal(dr[S.c.CODORI]) == (int)ETipoImpuesto.MUNICIPAL)
                        {
                            return NNDecimal(dr[S.c.PORCTJ]);
                        }
                    }
                }
                return 0;
            }
        }

        /// <summary>
        /// The CODIG parameter must be added to EN.DB before EN.Query runs the S.q.IMPOFI statement
        /// that uses it.
        /// </summary>
        private System.Data.DataTable GetRetDet(string sCom)
        {
            string sql = S.q.IMPOFI;
            EN.DB.AddParameter(S.c.CODIG, sCom);
            return EN.Query(sql);
        }

        /// <summary>
        /// Evaluates the arrayRet entries in order and writes each result into NUMORIGEN and a
        /// status into APLVAL. With APLTBL equal to 1, the value comes from EvaRet_GetVariable and
        /// APLVAL becomes "1". Otherwise the formula is evaluated, after any query is substituted,
        /// and APLVAL becomes "0", unless CAMPOA equals S.q.IVA, which makes the entry a
        /// conditional jump. The return value is the rounded NUMORIGEN of the last entry that
        /// finished without error, or 0 when arrayRet is empty.
        /// </summary>
        private decimal EvaluarFormulas()
        {
            //'Ejecutamos las fórmulas
            string sFormulaA = S.c.CERO;
            string sFormula = S.c.CERO;
            decimal valor = 0;
            // The loop variable is also changed inside the body to carry out jumps, so entries can
            // be skipped.
            for (int e = 0; e < arrayRet.Length; e++)
            {
                // 20211207
                sFormula = NNString(arrayRet[e]["APLHAB"]);
                sFormula = sFormula.Replace(S.c.CADENAALTABAJA, S.p.IRM);
                string sCampo = NNString(arrayRet[e]["CAMPOA"]);
                int iNidOrden = NNInt32(arrayRet[e]["NUMORD"]);
                try
                {
                    sFormulaA = sCampo + S.c.IGUAL + sFormula;
                    if (NNInt32(arrayRet[e]["APLTBL"]) == 1)
                    {
                        object vvv = arrayRet[e][S.c.NUMORIGEN];
                        // si es una tabla
                        EvaRet_GetVariable(sCampo, ref vvv);
                        arrayRet[e][S.c.APLVAL] = "1";
                        arrayRet[e][S.c.NUMORIGEN] = vvv;
                    }
                    else
                    {
                        // NUMINTERCAMBCLIPROV records which holder the stored CAMPINTERCAMB value
                        // belongs to. When the current Tit.NUMINT_ differs, the id is updated and
                        // the query is rerun. When it matches, FormatQuery only inserts the value
                        // already stored.
                        if (sFormula.ToUpper().Contains(S.q.QEXISTE))
                        {
                            object valorQ = arrayRet[e][S.c.CAMPINTERCAMB];
                            if (Tit.NUMINT_ != NNInt32(arrayRet[e][S.c.NUMINTERCAMBCLIPROV]))
                            {
                                arrayRet[e][S.c.NUMINTERCAMBCLIPROV] = Tit.NUMINT_;
                                sFormula = FormatQuery(sFormula, true, ref valorQ).Replace(S.p.SIGNOMUCHOMENOR, S.p.APERTURACIERRE);
                            }
                            else
                            {
                                sFormula = FormatQuery(sFormula, false, ref valorQ).Replace(S.p.SIGNOMUCHOMENOR, S.p.APERTURACIERRE);
                            }
                        }
                        if (sCampo != S.q.IVA)
                        {
                            // Plain formulas store their numeric result rounded to 6 decimals.
                            arrayRet[e][S.c.NUMORIGEN] = Math.Round(EvaRet.EvalDouble(ref sFormula), 6);
                            arrayRet[e][S.c.APLVAL] = "0";
                        }
                        else
                        {
                            string condicion = null;
                            string resto = null;
                            int idOrden = 0;
                            bool esverdad = false;
                            // vemos que hay entre el "if" y el "then"
                            condicion = Mid(sFormula, 1, InStr(1, sFormula, S.p.SIGNOMUCHOMENOR) - 1);
                            resto = Mid(sFormula, InStr(1, sFormula, S.p.SIGNOMUCHOMENOR) + 1);
                            idOrden = NNInt32(Mid(resto, 1, InStr(1, resto, S.p.SIGNOMUCHOMENOR) - 1));
                            resto = Mid(resto, InStr(1, resto, S.p.SIGNOMUCHOMENOR) + 1);
                            string expresion = S.p.APERTURA + condicion + S.p.CIERRE;
                            // The condition is wrapped in S.p.APERTURA and S.p.CIERRE, evaluated
                            // as a number, and turned into a bool through its string form.
                            esverdad = NNBoolean(EvaRet.EvalDouble(ref expresion).ToString());
                            arrayRet[e][S.c.NUMORIGEN] = esverdad.ToString();
                            // A jump happens only when the condition is true and at least two
                            // entries follow the current one. It searches forward for the entry
                            // whose NUMORDEN equals idOrden. Setting e to i - 1 lets the loop's
                            // increment land on i. Example: from e = 2 with the target at 6,
                            // entries 3 to 5 are skipped. If no entry matches, the loop continues
                            // in sequence.
                            if (esverdad && e + 1 < arrayRet.Length - 1)
                            {
                                arrayRet[e][S.c.APLVAL] = S.q.IR + idOrden.ToString();
                                for (int i = e + 1; i < arrayRet.Length; i++)
                                {
                                    if (NNInt16(arrayRet[i][S.c.NUMORDEN]) == idOrden)
                                    {
                                        // i perdeu um segundo d e para adiantar um for
                                        e = i - 1;
                                        break;
                                    }
                                }
                            }
                            else
                            {
                                arrayRet[e][S.c.APLVAL] = S.p.D;
                            }
                        }
                    }
                    // valor is overwritten on every successful iteration, so only the last one
                    // reaches the caller.
                    valor = Math.Round(NNDecimal(arrayRet[e][S.c.NUMORIGEN]), 6);
                }
                catch (Exception ex)
                {
                    // A failing entry is reported through HayEvento with its formula text, and the
                    // error message is stored in APLVAL. Evaluation goes on with the next entry,
                    // and valor keeps its earlier value.
                    HayEvento?.Invoke("Comprobantes.Retenciones", "Codigo..." + sFormulaA + ex.Message);
                    arrayRet[e][S.c.APLVAL] = ex.Message;
                }
            }
            return valor;
        }

        /// <summary>
        /// Splits a query-bearing formula into several parts. They are the text before S.q.QFROM, a
        /// SQL segment up to the first comma, a S.p.PUNTOYCOMA-separated list of variable names up
        /// to the next comma, a matching list of type names up to S.p.DOSPUNTOS, and the remaining
        /// tail. With buscar set, it binds each variable as a parameter and runs the SQL. A
        /// single-row result replaces valor and is placed between the prefix and the tail. With
        /// buscar false, the incoming valor is placed there without querying.
        /// </summary>
        private string FormatQuery(string formula, bool buscar, ref object valor)
        {
            string previa = Mid(formula, 1, InStr(1, formula, S.q.QFROM) - 1);
            formula = Mid(formula, InStr(1, formula, S.q.QFROM));
            int posicion = InStr(1, formula, S.c.COMA);
            string tabla = Mid(formula, InStr(1, formula, S.q.QFROM) + 9, posicion - 10);
            formula = Mid(formula, posicion + 1, Len(formula));
            posicion = InStr(1, formula, S.c.COMA);
            string donde = Mid(formula, 1, posicion - 1);
            formula = Mid(formula, posicion + 1, Len(formula));
            string camposval = Mid(formula, 1, InStr(1, formula, S.p.DOSPUNTOS) - 1);
            formula = Mid(formula, InStr(1, formula, S.p.DOSPUNTOS) + 1, Len(formula));
            string parametros;
            if (buscar)
            {
                // A one-item list has no separator, so one is appended to both lists. This lets
                // the loop split them uniformly, one name and one type per iteration, until the
                // names run out.
                if (donde.IndexOf(S.p.PUNTOYCOMA) + 1 <= 0 && !string.IsNullOrEmpty(donde))
                {
                    donde += S.p.PUNTOYCOMA;
                    camposval += S.p.PUNTOYCOMA;
                }
                while (!string.IsNullOrEmpty(donde))
                {
                    string dondei = Mid(donde, 1, InStr(1, donde, S.p.PUNTOYCOMA) - 1);
                    string camposvali = Mid(camposval, 1, InStr(1, camposval, S.p.PUNTOYCOMA) - 1);
                    object valor2 = null;
                    EvaRet_GetVariable(dondei, ref valor2);
                    // Each parameter is named S.p.AROBA plus the variable name. A type name that
                    // matches none of the four cases adds no parameter for that variable.
                    switch (camposvali.ToUpper())
                    {
                        case S.c.FECHA:
                            {
                                // Dates are bound as eight-digit year-month-day text.
                                EN.DB.AddParameter(S.p.AROBA + dondei, NNDate(valor2).ToString(@"yyyyMMdd"));
                            }
                            break;
                        case S.c.CADENA:
                            {
                                EN.DB.AddParameter(S.p.AROBA + dondei, valor2);
                            }
                            break;
                        case S.c.NUMERICO:
                            {
                                EN.DB.AddParameter(S.p.AROBA + dondei, valor2);
                            }
                            break;
                        case S.c.DECIMALL:
                            {
                                EN.DB.AddParameter(S.p.AROBA + dondei, valor2);
                            }
                            break;
                    }
                    donde = Mid(donde, InStr(1, donde, S.p.PUNTOYCOMA) + 1, Len(donde));
                    camposval = Mid(camposval, InStr(1, camposval, S.p.PUNTOYCOMA) + 1, Len(camposval));
                    // After the last separator has been consumed, a remaining single item gets a
                    // separator again so the next iteration can split it.
                    if (InStr(1, donde, S.p.PUNTOYCOMA) <= 0 && !string.IsNullOrEmpty(donde))
                    {
                        donde += S.p.PUNTOYCOMA;
                        camposval += S.p.PUNTOYCOMA;
                    }
                }
                // The parameters added in the loop are used by this query, with
                // S.p.DOSPUNTOSIGUALSINO in the SQL replaced by S.p.AROBA.
                System.Data.DataTable dt = EN.Query(tabla.Replace(S.p.DOSPUNTOSIGUALSINO, S.p.AROBA));
                // A result with zero rows or several rows inserts nothing. The result is then just
                // the tail, without the prefix, and valor is left unchanged.
                if (dt.Rows.Count == 1)
                {
                    // The first column of the single row is read as a decimal unless its column
                    // type is string.
                    if (dt.Columns[0].DataType != typeof(string))
                    {
                        valor = NNDecimal(dt.Rows[0][0]);
                    }
                    else
                    {
                        valor = NNString(dt.Rows[0][0]);
                    }
                    parametros = (previa + NNString(valor) + formula).Trim(' ');
                }
                else
                {
                    parametros = formula;
                }
            }
            else
            {
                // With no search, the value passed in by the caller is inserted, and the
                // surrounding spaces are trimmed.
                parametros = (previa + NNString(valor) + formula).Trim(' ');
            }
            return parametros;
        }
    }
}
