/*
 * Applies bulk and per-purchase changes to stock articles and manages their clones, compositions
 * and images, all through the shared Context database handle. ModificarArticulosMasivo walks a
 * table of article rows and merges each row's values with caller-supplied override dictionaries.
 * It then recalculates the COSREP_, PORUTI_ and PRELIS_ figures in a chosen mode and writes the
 * article, its provider cost and its list price. ActualizarPrecioCosto updates a single article's
 * COSREP_ from a purchase line, optionally averaging against physical stock, while ClonarTodo
 * copies an article with its provider costs, list prices, composition and image links. Each
 * writing method opens a transaction with InicioTransaccion and ends it with FinTransaccion, or
 * with RollbackTransaccion when an exception occurs; the lookup methods at the end only read.
 */
namespace BE_Stock
{
    #region Using
    using System;
    using System.Data;
    using System.Data.Common;
    using System.Collections.Generic;
    using System.Text;
    using SylaVel;
    using Comunes;
    #endregion 

    public partial class BEStock
    {
        /// <summary>
        /// Returns the number of rows written. Rows come from dtArt, and DPGeneral, DPPrecios and
        /// DPStock each map a column key to a value that replaces the row's own value. DPValores
        /// picks a recalculation mode through its TIPCOS entry, and FP may name a provider. All
        /// rows share one transaction, so a single failed write undoes every earlier row too. The
        /// BLOQ parameters define a range of article numbers whose rows are skipped for certain
        /// changes, and a true PUSOCLAVE disables that range check.
        /// </summary>
        public int ModificarArticulosMasivo(DataTable dtArt, ref Dictionary<string, object> FP, ref Dictionary<string, object> DPGeneral, ref Dictionary<string, object> DPPrecios, ref Dictionary<string, object> DPValores, ref Dictionary<string, object> DPStock, Boolean PUSOCLAVE, string BLOQTIPPRO = "", Int64 BLOQDESDE = 0, Int64 BLOQHASTA = 0, string BLOQCLAVE = "", Boolean BLOQMODI = false)
        {
            #region Codigo

            // Err collects the message from each Modificar call and is embedded in the thrown
            // exception text.
            string Err = clsArchivos.cDel;
            // Axp and Pxl are created once and reused for every row; the fields each write needs
            // are set again before that write.
            ARTICULOS_X_PROVEEDOR Axp = new ARTICULOS_X_PROVEEDOR(this.Context);
            PRECIOS_X_LISTAPRE Pxl = new PRECIOS_X_LISTAPRE(this.Context);
            int cantU = 0;
            try
            {
                // Everything below, including the closing log entry, runs inside this one
                // transaction, and the catch rolls it back.
                Context.DB.InicioTransaccion();

                string[] Auxs;
                int Aux;
                decimal dAux;
                Boolean cumpleFiltros = false;

                foreach (DataRow row in dtArt.Rows)
                {
                    // Per-row state is reset so that a filter match or block from the previous row
                    // cannot carry over.
                    Aux = 0;
                    cumpleFiltros = false;
                    Auxs = null;

                    #region FILTROS

                    Int32 Nro = FuncionesComunes.NNInt32(row[Articulo._NRO_]);
                    // BLOQTIPPRO is a comma-separated list of numbers compared with the row's
                    // TIPPRO, and a match sets cumpleFiltros, which exempts the row from the range
                    // block. For "3,7", a row with TIPPRO 7 matches on the second entry. An empty
                    // or blank list leaves cumpleFiltros false.
                    if (!string.IsNullOrEmpty(FuncionesComunes.Trim(BLOQTIPPRO)))
                    {
                        Auxs = BLOQTIPPRO.Split(',');
                        foreach (string nr in Auxs)
                        {
                            Aux = FuncionesComunes.NNInt32(nr);

                            if (FuncionesComunes.NNInt32(row[Articulo._TIPPRO_]) == Aux)
                            {
                                cumpleFiltros = true;
                                break;
                            }
                        }
                    }

                    // BLOQMODI is overwritten for every row, so any value passed by the caller has
                    // no effect on the checks.
                    BLOQMODI = false;
                    // The range block applies only when both bounds are positive, BLOQHASTA is
                    // above BLOQDESDE, PUSOCLAVE is false and the row was not exempted by its
                    // TIPPRO.
                    if (BLOQDESDE > 0 && BLOQHASTA > BLOQDESDE && !PUSOCLAVE && !cumpleFiltros)
                    {
                        // Both bounds are exclusive: with BLOQDESDE 100 and BLOQHASTA 200, article
                        // 150 can be blocked but 100 and 200 cannot.
                        if (Nro > BLOQDESDE && Nro < BLOQHASTA)
                        {
                            // The four lines OR together, so the row is blocked when the changes
                            // touch TIPPRO or UNIDAD in DPGeneral, or LISTA or IVA in DPPrecios. A
                            // change limited to other keys leaves the row writable even inside the
                            // range.
                            BLOQMODI = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((DPGeneral.ContainsKey(Articulo._TIPPRO_) || BLOQMODI), true, false));
                            BLOQMODI = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((DPGeneral.ContainsKey(Articulo._UNIDAD_) || BLOQMODI), true, false));
                            BLOQMODI = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((DPPrecios.ContainsKey(Precio._LISTA_) || BLOQMODI), true, false));
                            BLOQMODI = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((DPPrecios.ContainsKey(Precio._IVA_) || BLOQMODI), true, false));
                        }
                    }

                    #endregion





                    // Blocked rows are skipped without error and do not count towards the result.
                    ARTICULOS Art = new ARTICULOS(Context);
                    if (!BLOQMODI)
                    {
                        // Validar looks the article up by the row's NRO, and rows whose article
                        // does not validate are skipped without error.
                        Art.CODIGO_ = FuncionesComunes.NNString(row[Articulo._NRO_]);
                        if (Art.Validar())
                        {
                            // These identity fields always come from the row, and the dictionaries
                            // cannot override them.
                            Art.CODABR_ = FuncionesComunes.NNString(row[Articulo._CODABR_]);
                            Art.CODBAR_ = FuncionesComunes.NNString(row[Articulo._CODBAR_]);
                            Art.CODIGO_ = FuncionesComunes.NNString(row[Articulo._NRO_]);
                            Art.DESCRI_ = FuncionesComunes.NNString(row[Articulo._DESCRI_]);
                            Art.UBICAC_ = FuncionesComunes.NNInt16(row[Articulo._UBICAC_]);

                            #region GENERAL
                            // Each field below follows one pattern: the dictionary value wins when
                            // its key is present, and otherwise the row's value is kept. For
                            // example, DPGeneral holding MODELO 5 gives MODELO_ 5 for every
                            // written row, whatever the row's own MODELO is.
                            if (DPGeneral.ContainsKey(Articulo._FECALT_))
                            {
                                Art.FECALT_ = FuncionesComunes.NNDateTime(DPGeneral[Articulo._FECALT_]);
                            }
                            else
                            {
                                Art.FECALT_ = FuncionesComunes.NNDateTime(row[Articulo._FECALT_]);
                            }
                            if (DPPrecios.ContainsKey(Precio._IVA_))
                            {
                                Art.IVA_ = FuncionesComunes.NNDecimal(DPPrecios[Precio._IVA_]);
                            }
                            else
                            {
                                Art.IVA_ = FuncionesComunes.NNDecimal(row[Precio._IVA_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._MODELO_))
                            {
                                Art.MODELO_ = FuncionesComunes.NNInt32(DPGeneral[Articulo._MODELO_]);
                            }
                            else
                            {
                                Art.MODELO_ = FuncionesComunes.NNInt32(row[Articulo._MODELO_]);
                            }


                            if (DPPrecios.ContainsKey(Precio._MONEDA_))
                            {
                                Art.MONEDA_ = FuncionesComunes.NNInt16(DPPrecios[Precio._MONEDA_]);
                            }
                            else
                            {
                                Art.MONEDA_ = FuncionesComunes.NNInt16(row[Precio._MONEDA_]);
                            }


                            if (DPGeneral.ContainsKey(Articulo._MUESTK_))
                            {
                                // A flag taken from a dictionary is true only when its value
                                // converts to the number 1, so 0 or any other number gives false.
                                // Flags taken from the row are converted directly with NNBoolean.
                                Art.MUESTK_ = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((FuncionesComunes.NNInt32(DPGeneral[Articulo._MUESTK_]) == 1), true, false));
                            }
                            else
                            {
                                Art.MUESTK_ = FuncionesComunes.NNBoolean(row[Articulo._MUESTK_]);
                            }

                            if (DPStock.ContainsKey(Stock._NIVMIN_))
                            {
                                Art.NIVMIN_ = FuncionesComunes.NNDecimal(DPStock[Stock._NIVMIN_]);
                            }
                            else
                            {
                                Art.NIVMIN_ = FuncionesComunes.NNDecimal(row[Stock._NIVMIN_]);
                            }

                            if (DPStock.ContainsKey(Stock._NIVOPT_))
                            {
                                Art.NIVOPT_ = FuncionesComunes.NNDecimal(DPStock[Stock._NIVOPT_]);
                            }
                            else
                            {
                                Art.NIVOPT_ = FuncionesComunes.NNDecimal(row[Stock._NIVOPT_]);
                            }

                            if (DPStock.ContainsKey(Stock._NIVREP_))
                            {
                                Art.NIVREP_ = FuncionesComunes.NNDecimal(DPStock[Stock._NIVREP_]);
                            }
                            else
                            {
                                Art.NIVREP_ = FuncionesComunes.NNDecimal(row[Stock._NIVREP_]);
                            }

                            if (DPStock.ContainsKey(Stock._VTAWEB_))
                            {
                                Art.VTAWEB_ = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((FuncionesComunes.NNInt32(DPStock[Stock._VTAWEB_]) == 1), true, false));
                            }
                            else
                            {
                                Art.VTAWEB_ = FuncionesComunes.NNBoolean(row[Stock._VTAWEB_]);
                            }

                            // OBSERV_ is looked up in DPGeneral under the Precio key name, so the
                            // caller must store it under that key.
                            if (DPGeneral.ContainsKey(Precio._OBSERV_))
                            {
                                Art.OBSERV_ = FuncionesComunes.NNString(DPGeneral[Precio._OBSERV_]);
                            }
                            else
                            {
                                Art.OBSERV_ = FuncionesComunes.NNString(row[Precio._OBSERV_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._PERFIL_))
                            {
                                Art.PERFIL_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._PERFIL_]);
                            }
                            else
                            {
                                Art.PERFIL_ = FuncionesComunes.NNInt16(row[Articulo._PERFIL_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._SUBRUB_))
                            {
                                Art.SUBRUB_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._SUBRUB_]);
                            }
                            else
                            {
                                Art.SUBRUB_ = FuncionesComunes.NNInt16(row[Articulo._SUBRUB_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._UBICAC_))
                            {
                                Art.UBICAC_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._UBICAC_]);
                            }
                            else
                            {
                                Art.UBICAC_ = FuncionesComunes.NNInt16(row[Articulo._UBICAC_]);
                            }

                            if (DPPrecios.ContainsKey(Precio._TIPMOV_))
                            {
                                Art.TIPMOV_ = FuncionesComunes.NNInt16(DPPrecios[Precio._TIPMOV_]);
                            }
                            else
                            {
                                Art.TIPMOV_ = FuncionesComunes.NNInt16(row[Precio._TIPMOV_]);
                            }


                            if (DPGeneral.ContainsKey(Articulo._TIPPRO_))
                            {
                                Art.TIPPRO_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._TIPPRO_]);
                            }
                            else
                            {
                                Art.TIPPRO_ = FuncionesComunes.NNInt16(row[Articulo._TIPPRO_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._UNIDAD_))
                            {
                                Art.UNIDAD_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._UNIDAD_]);
                            }
                            else
                            {
                                Art.UNIDAD_ = FuncionesComunes.NNInt16(row[Articulo._UNIDAD_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._CONSER_))
                            {
                                Art.CONSER_ = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((FuncionesComunes.NNInt32(DPGeneral[Articulo._CONSER_]) == 1), true, false));
                            }
                            else
                            {
                                Art.CONSER_ = FuncionesComunes.NNBoolean(row[Articulo._CONSER_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._MUELIS_))
                            {
                                Art.MUELIS_ = FuncionesComunes.NNBoolean(FuncionesComunes.IIf((FuncionesComunes.NNInt32(DPGeneral[Articulo._MUELIS_]) == 1), true, false));
                            }
                            else
                            {
                                Art.MUELIS_ = FuncionesComunes.NNBoolean(row[Articulo._MUELIS_]);
                            }

                            if (DPPrecios.ContainsKey(Precio._COMISI_))
                            {
                                Art.COMISI_ = FuncionesComunes.NNDecimal(DPPrecios[Precio._COMISI_]);
                            }
                            else
                            {
                                Art.COMISI_ = FuncionesComunes.NNDecimal(row[Precio._COMISI_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._PRESEN_))
                            {
                                Art.PRESEN_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._PRESEN_]);
                            }
                            else
                            {
                                Art.PRESEN_ = FuncionesComunes.NNInt16(row[Articulo._PRESEN_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._GTACOM_))
                            {
                                Art.GTACOM_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._GTACOM_]);
                            }
                            else
                            {
                                Art.GTACOM_ = FuncionesComunes.NNInt16(row[Articulo._GTACOM_]);
                            }

                            if (DPGeneral.ContainsKey(Articulo._GTAVTA_))
                            {
                                Art.GTAVTA_ = FuncionesComunes.NNInt16(DPGeneral[Articulo._GTAVTA_]);
                            }
                            else
                            {
                                Art.GTAVTA_ = FuncionesComunes.NNInt16(row[Articulo._GTAVTA_]);
                            }
                            #endregion



                            #region PRECIOS
                            // These five price figures always come from the row, so the
                            // recalculation below starts from the row's stored values and not from
                            // any override.
                            Art.STRUTI_ = FuncionesComunes.NNString(row[Precio._STRUTI_]);
                            Art.COSREP_ = FuncionesComunes.NNDecimal(row[Precio._COSREP_]);
                            Art.PORUTI_ = FuncionesComunes.NNDecimal(row[Precio._PORUTI_]);
                            Art.PRELIS_ = FuncionesComunes.NNDecimal(row[Precio._PRELIS_]);
                            Art.BONIFI_ = FuncionesComunes.NNDecimal(row[Precio._BONIFI_]);
                            #endregion

                            #region STOCK
                            // dAux holds COSREP_ net of the BONIFI_ percent, COSREP_ * (1 -
                            // BONIFI_/100), in the modes that need it.
                            dAux = 0;
                            // When DPValores has no TIPCOS entry, or its value is outside 1 to 5,
                            // the price figures are written unchanged from the row.
                            if (DPValores.ContainsKey(Valor._TIPCOS_))
                            {
                                switch (FuncionesComunes.NNInt32(DPValores[Valor._TIPCOS_]))
                                {
                                    // Mode 1 raises COSREP_ by the PORCOS percent, which must be
                                    // present because it is read without a key check. Then either
                                    // PORUTI_ is recomputed from the existing PRELIS_, or PRELIS_
                                    // is rebuilt from the new net cost. Example: COSREP_ 100,
                                    // PORCOS 10 and BONIFI_ 5 give a COSREP_ of 110 and a dAux of
                                    // 104.5.
                                    case 1:
                                        #region AGREGO M%A COSREP
                                        Art.COSREP_ *= (FuncionesComunes.NNDecimal(1) + FuncionesComunes.NNDecimal(DPValores[Valor._PORCOS_]) / FuncionesComunes.NNDecimal(100));
                                        dAux = Art.COSREP_ * (FuncionesComunes.NNDecimal(1) - Art.BONIFI_ / FuncionesComunes.NNDecimal(100));

                                        if (DPValores.ContainsKey(Valor._PORUTI_) && FuncionesComunes.NNBoolean(DPValores[Valor._PORUTI_]))
                                        {
                                            // With PRELIS_ 150 and dAux 104.5, PORUTI_ becomes 100
                                            // / 104.5 * 45.5, about 43.54, and STRUTI_ stores it
                                            // rounded to two decimals.
                                            Art.PORUTI_ = FuncionesComunes.NNDecimal(100) / dAux * (Art.PRELIS_ - dAux);
                                            Art.STRUTI_ = FuncionesComunes.NNString(Math.Round(Art.PORUTI_, 2));
                                        }
                                        else if (FuncionesComunes.NNBoolean(DPValores[Valor._PRELIS_]))
                                        {
                                            // This branch is reached only when the PORUTI flag is
                                            // absent or false, and reading the PRELIS entry
                                            // requires that key to exist. With dAux 104.5 and
                                            // PORUTI_ 40, PRELIS_ becomes 146.3.
                                            Art.PRELIS_ = dAux * (FuncionesComunes.NNDecimal(1) + Art.PORUTI_ / FuncionesComunes.NNDecimal(100));
                                        }
                                        #endregion
                                        break;
                                    // Mode 2 replaces BONIFI_ with the DPValores value and
                                    // rebuilds PRELIS_ from the net cost. Example: COSREP_ 100,
                                    // BONIFI 10 and PORUTI_ 50 give a dAux of 90 and a PRELIS_ of
                                    // 135.
                                    case 2:
                                        #region Costo M + Preci L
                                        Art.BONIFI_ = FuncionesComunes.NNDecimal(DPValores[Valor._BONIFI_]);
                                        Art.STRBON_ = FuncionesComunes.NNString(Art.BONIFI_);
                                        dAux = FuncionesComunes.NNDecimal(Art.COSREP_ * (1 - Art.BONIFI_ / FuncionesComunes.NNDecimal(100)));
                                        Art.PRELIS_ = dAux * (1 + Art.PORUTI_ / FuncionesComunes.NNDecimal(100));
                                        #endregion
                                        break;
                                    // Mode 3 first sets PORUTI_. With the PORCUR flag, the PORUTI
                                    // value is added to the current one; otherwise it replaces the
                                    // current one when present. Example: a PORUTI_ of 30 plus 10
                                    // gives 40.
                                    case 3:
                                        #region Utilidad Lista
                                        if (DPValores.ContainsKey(Valor._PORCUR_) && FuncionesComunes.NNBoolean(DPValores[Valor._PORCUR_]))
                                        {
                                            Art.PORUTI_ += FuncionesComunes.NNDecimal(DPValores[Valor._PORUTI_]);
                                        }
                                        else
                                        {
                                            if (DPValores.ContainsKey(Valor._PORUTI_))
                                            {
                                                Art.PORUTI_ = FuncionesComunes.NNDecimal(DPValores[Valor._PORUTI_]);
                                            }
                                        }
                                        Art.STRUTI_ = FuncionesComunes.NNString(Math.Round(Art.PORUTI_, 2));

                                        // With the PORLIS flag, COSREP_ is derived back from
                                        // PRELIS_ without applying BONIFI_, so a PRELIS_ of 140
                                        // with a PORUTI_ of 40 gives 100. With the PORCOS flag
                                        // instead, PRELIS_ is rebuilt from the net cost. When
                                        // neither flag is set, both figures stay as they were.
                                        if (DPValores.ContainsKey(Valor._PORLIS_) && FuncionesComunes.NNBoolean(DPValores[Valor._PORLIS_]))
                                        {
                                            Art.COSREP_ = Art.PRELIS_ / (1 + Art.PORUTI_ / FuncionesComunes.NNDecimal(100));
                                        }
                                        else if (DPValores.ContainsKey(Valor._PORCOS_) && FuncionesComunes.NNBoolean(DPValores[Valor._PORCOS_]))
                                        {
                                            dAux = FuncionesComunes.NNDecimal(Art.COSREP_ * (1 - Art.BONIFI_ / FuncionesComunes.NNDecimal(100)));
                                            Art.PRELIS_ = dAux * (1 + Art.PORUTI_ / FuncionesComunes.NNDecimal(100));
                                        }



                                        #endregion
                                        break;
                                    // Mode 4 scales PRELIS_ by the PORLIS percent, so 100 with 20
                                    // gives 120, and then optionally derives COSREP_ or PORUTI_
                                    // from the new value.
                                    case 4:
                                        #region Suma valor a Lista
                                        Art.PRELIS_ = Art.PRELIS_ * (FuncionesComunes.NNDecimal(1) + FuncionesComunes.NNDecimal(DPValores[Valor._PORLIS_]) / FuncionesComunes.NNDecimal(100));
                                        if (DPValores.ContainsKey(Valor._PORCLI_) && FuncionesComunes.NNBoolean(DPValores[Valor._PORCLI_]))
                                        {
                                            // A PORUTI_ of -100 would make the divisor zero, so in
                                            // that case COSREP_ simply takes PRELIS_. Otherwise a
                                            // PRELIS_ of 120 with a PORUTI_ of 50 gives a COSREP_
                                            // of 80.
                                            if (Art.PORUTI_ / FuncionesComunes.NNDecimal(100) == -1)
                                            {
                                                Art.COSREP_ = Art.PRELIS_;
                                            }
                                            else
                                            {
                                                Art.COSREP_ = Art.PRELIS_ / (FuncionesComunes.NNDecimal(1) + Art.PORUTI_ / FuncionesComunes.NNDecimal(100));
                                            }
                                        }
                                        else if (DPValores.ContainsKey(Valor._PORUTI_) && FuncionesComunes.NNBoolean(DPValores[Valor._PORUTI_]))
                                        {
                                            dAux = FuncionesComunes.NNDecimal(Art.COSREP_ * (1 - Art.BONIFI_ / FuncionesComunes.NNDecimal(100)));
                                            // With a zero net cost the ratio cannot be formed, so
                                            // PORUTI_ is given the PRELIS_ value itself. Otherwise
                                            // a COSREP_ of 80, a BONIFI_ of 0 and a PRELIS_ of 120
                                            // give a PORUTI_ of 50.
                                            if (dAux == 0)
                                            {
                                                Art.PORUTI_ = Art.PRELIS_;
                                            }
                                            else
                                            {
                                                Art.PORUTI_ = FuncionesComunes.NNDecimal(100) / dAux * (Art.PRELIS_ - dAux);
                                            }
                                            Art.STRUTI_ = FuncionesComunes.NNString(Math.Round(Art.PORUTI_, 2));
                                        }
                                        #endregion
                                        break;
                                    // Mode 5 changes only COSREP_: REEMPL replaces it with the
                                    // given COSREP value, and SUMAR adds that value to it. REEMPL
                                    // is checked first, so it wins when both are set, and PRELIS_
                                    // and PORUTI_ are written unchanged.
                                    case 5:
                                        #region VALOR + Costo
                                        if (DPValores.ContainsKey(Valor._REEMPL_) && FuncionesComunes.NNBoolean(DPValores[Valor._REEMPL_]))
                                        {
                                            Art.COSREP_ = FuncionesComunes.NNDecimal(DPValores[Valor._COSREP_]);
                                        }
                                        else if (DPValores.ContainsKey(Valor._SUMAR_) && FuncionesComunes.NNBoolean(DPValores[Valor._SUMAR_]))
                                        {
                                            Art.COSREP_ += FuncionesComunes.NNDecimal(DPValores[Valor._COSREP_]);
                                        }
                                        #endregion
                                        break;
                                }
                            }
                            #endregion

                            // A failed write throws, which sends control to the catch and undoes
                            // every row already written in this call.
                            if (!Art.Modificar(clsArchivos.cDel, ref Err))
                            {
                                throw new Exception("Error actualizando en stock: " + Art.CODIGO_ + ", " + Err);
                            }

                            #region CONTROLO PROVEEDOR
                            // The provider cost is written only when a recalculation mode was
                            // chosen, FP names a provider and the ACTCOS entry of DPPrecios is
                            // true. DPPrecios must hold ACTCOS whenever FP has a provider, since
                            // the indexer throws on a missing key and the whole batch then rolls
                            // back.
                            if (DPValores.ContainsKey(Valor._TIPCOS_) && FuncionesComunes.NNInt32(FuncionesComunes.NNString(DPValores[Valor._TIPCOS_])) != 0)
                            {
                                if (FP.ContainsKey(ARTxPROV._N_PROV_) && FuncionesComunes.NNBoolean(DPPrecios[ARTxPROV._ACTCOS_]))
                                {
                                    Axp.ARTICU_ = Art.CODIGO_;
                                    Axp.PROVEE_ = FuncionesComunes.NNInt32(FP[ARTxPROV._N_PROV_]);      // Proveedor
                                    // The provider receives COSREP_ as recalculated above, not the
                                    // row's original value.
                                    Axp.PRECIO_ = Art.COSREP_;    // Costo

                                    if (!Axp.Modificar(clsArchivos.cDel, ref Err))
                                    {
                                        throw new Exception("Error actualizando en Stock x Proveedor. Err: " + Err);
                                    }
                                }
                            }
                            #endregion

                            #region CONTROLO PRECIO LISTA
                            // The list price is adjusted only when a LISTA is given with a
                            // non-zero PORCEN, and PORCEN must then be present.
                            if (DPPrecios.ContainsKey(Precio._LISTA_) && Math.Abs(FuncionesComunes.NNDecimal(DPPrecios[Precio._PORCEN_])) != 0)
                            {
                                Pxl.CODART_ = Art.CODIGO_;
                                Pxl.LISTA_ = FuncionesComunes.NNInt16(DPPrecios[Precio._LISTA_]);
                                // Both parameters are registered immediately before GetDate, which
                                // is the only database call between them and Validar. FECVIG_ then
                                // holds that date for the Validar that follows.
                                Context.DB.AddParameter("CODART", Pxl.CODART_);
                                Context.DB.AddParameter("LISTA", Pxl.LISTA_);
                                Pxl.FECVIG_ = FuncionesComunes.NNDate(Context.DB.GetDate("FECWEB"));

                                if (Pxl.Validar())
                                {
                                    // The price rises by PORCEN percent of itself, so 200 with 10
                                    // becomes 220. A zero price uses 1 as the base, so 0 with 10
                                    // becomes 0.1 instead of staying 0.
                                    Pxl.PRECIO_ += FuncionesComunes.NNDecimal(FuncionesComunes.IIf((Pxl.PRECIO_ == 0.0000000000000000000M), 1.0000000000000000000000M, Pxl.PRECIO_)) / FuncionesComunes.NNDecimal(100) * FuncionesComunes.NNDecimal(DPPrecios[Precio._PORCEN_]);

                                    if (!Pxl.Modificar(clsArchivos.cDel, ref Err))
                                    {
                                        throw new Exception("Error actualizando el precio lista. Err: " + Err);
                                    }
                                }
                            }
                            #endregion

                            // A row is counted only after the article and any provider and list
                            // writes have succeeded.
                            cantU++;
                        }
                    }
                }
                // One log entry summarizes the whole batch, listing the DPGeneral and DPPrecios
                // entries as "key = value," pairs; DPValores and DPStock are not recorded. The
                // entry is written before FinTransaccion, so if GrabarLog throws, the catch rolls
                // back all rows.
                LOGS Log = new LOGS(Context);
                Log.OBSERV_ = "MODIFICACION MASIVA DE PRECIOS";
                Log.OBSERV_ += "GENERAL: ";
                foreach (KeyValuePair<string, object> kvp in DPGeneral)
                {
                    Log.OBSERV_ += kvp.Key + " = " + FuncionesComunes.NNString(kvp.Value) + ",";
                }
                Log.OBSERV_ += "PRECIOS: ";
                foreach (KeyValuePair<string, object> kvp in DPPrecios)
                {
                    Log.OBSERV_ += kvp.Key + " = " + FuncionesComunes.NNString(kvp.Value) + ",";
                }
                Context.GrabarLog("MODIFICARPRECIO", Log.OBSERV_, 0, clsArchivos.cDel);
                Context.DB.FinTransaccion();
            }
            catch (Exception objError)
            {
                // Any exception, including a write failure or a missing dictionary key, rolls back
                // the transaction and is rethrown wrapped, with the original kept as the inner
                // exception.
                Context.DB.RollbackTransaccion();
                throw new Exception("Error actualizando el saldo de comprobante", objError);
            }
            // The count is zero when the table is empty or every row was blocked or failed
            // Validar.
            return cantU;
            #endregion
        }
        /// <summary>
        /// Removes the link between article codArt and the image, then the image record itself, in
        /// one transaction. Returns true only when both deletions succeed; on any failure or
        /// exception it rolls back and returns false, and the error message is not passed back. Log
        /// is handed to the image deletion.
        /// </summary>
        public Boolean EliminarImagenArticulo(string codArt, IMAGENES img, LOGS Log = null)
        {
            string msj = clsArchivos.cDel;
            IMG_ART Iart = new IMG_ART(Context);
            try
            {
                Context.DB.InicioTransaccion();
                Iart.CODART_ = codArt;
                Iart.IMAGEN_ = img.NUMERO_;

                // The link row is removed before the image record it points at.
                if (!Iart.Eliminar(clsArchivos.cDel, false, ref msj))
                {
                    throw new Exception("Error eliminando un img_art" + msj);
                }
                if (!img.Eliminar(clsArchivos.cDel, false, ref msj, Log))
                {
                    throw new Exception("Error eliminando una imagen" + msj);
                }
                Context.DB.FinTransaccion();
                return true;
            }
            catch (Exception)
            {
                Context.DB.RollbackTransaccion();
                return false;
            }
        }
        /// <summary>
        /// Replaces the whole composition of CodArt: every child returned by ConsultarComposicion
        /// is deleted, and then each dtComp row is added with its HIJO and CANTID columns. A null
        /// dtComp therefore just clears the composition.
        /// </summary>
        private Boolean AgregarComposicion(DataTable dtComp, string CodArt)
        {
            try
            {
                Context.DB.InicioTransaccion();

                // Because the old rows are deleted first, a child listed in both the old and new
                // compositions ends up with the new CANTID.
                DataTable oldComp = ConsultarComposicion(CodArt);
                foreach (DataRow dr in oldComp.Rows)
                {
                    GRUPO_ART grup = new GRUPO_ART(Context);
                    grup.PADRE_ = CodArt;
                    grup.HIJO_ = FuncionesComunes.NNString(dr["HIJO"]);
                    string msj = clsArchivos.cDel;
                    // A row where Eliminar or Agregar fails throws, so the whole change rolls back
                    // and false is returned.
                    if (!grup.Eliminar(clsArchivos.cDel, false, ref msj))
                    {
                        throw new Exception("Error eliminando la composicion. Err: " + msj);
                    }
                }
                if (dtComp != null)
                {
                    foreach (DataRow dr in dtComp.Rows)
                    {
                        GRUPO_ART grupo = new GRUPO_ART(Context);
                        grupo.PADRE_ = CodArt;
                        grupo.HIJO_ = FuncionesComunes.NNString(dr["HIJO"]);
                        grupo.CANTID_ = FuncionesComunes.NNDecimal(dr["CANTID"]);

                        string msj = clsArchivos.cDel;
                        if (!grupo.Agregar(false, ref msj))
                        {
                            throw new Exception("Error agregando la composicion. Err: " + msj);
                        }
                    }
                }
                Context.DB.FinTransaccion();
                return true;
            }
            catch
            {
                Context.DB.RollbackTransaccion();
                return false;
            }
        }
        /// <summary>
        /// Same as the full overload, but the error message is discarded and the caller gets only
        /// the boolean.
        /// </summary>
        public Boolean ActualizarPrecioCosto(DataRow detCompro, Int32 monedaCompro, DateTime fechaCompro)
        {
            string strErr = clsArchivos.cDel;
            return ActualizarPrecioCosto(detCompro, monedaCompro, fechaCompro, ref strErr);
        }
        /// <summary>
        /// Updates one article's COSREP_ from a purchase line; detCompro must carry CODART, CANTID,
        /// PRECIO and BONIFI columns. The EDITARPROORSTOCK setting controls the work: BOOLE1_
        /// enables it, NUMER2_ picks how BONIFI is applied, NUMER1_ picks replacing versus
        /// averaging, and BOOLE2_ picks whether PORUTI_ or PRELIS_ follows the new cost. Returns
        /// true when the setting is missing or disabled or when the write succeeds, and false
        /// otherwise, with strErr set when there is a message.
        /// </summary>
        public Boolean ActualizarPrecioCosto(DataRow detCompro, Int32 monedaCompro, DateTime fechaCompro, ref string strErr)
        {
            Boolean bResp = false;
            decimal dTasa = 0;
            try
            {
                // An absent or disabled setting counts as success, so callers carry on as if the
                // update had been done.
                if (!Context.PH.Setear("EDITARPROORSTOCK")) return true;
                if (!Context.PH.BOOLE1_)
                {
                    return true;
                }
                // Articles is a member of the class, so this call replaces whatever article it
                // held before.
                Articles = new ARTICULOS(Context);
                Articles.CODIGO_ = FuncionesComunes.NNString(detCompro["CODART"]);
                Articles.Validar();
                // Only positive quantities for articles with MUESTK_ set are processed; any other
                // line returns false with a message.
                if (FuncionesComunes.NNDecimal(detCompro["CANTID"]) > 0 && Articles.MUESTK_)
                {
                    decimal dTasaCambio = 1;
                    // When the article's MONEDA_ differs from the purchase currency, DarTasa
                    // supplies the rate for the purchase date, and PRECIO is divided by that rate
                    // below.
                    if (Articles.MONEDA_ != monedaCompro)
                    {
                        if (dTasa == 0)
                        {
                            MONEDAS Mon = new MONEDAS(Context); Mon.NUMERO_ = Articles.MONEDA_; Mon.Validar();
                            dTasaCambio = FuncionesComunes.NNDecimal(DarTasa(Articles.MONEDA_, monedaCompro, fechaCompro));
                            if (dTasaCambio == 0)
                            {
                                strErr = "No se encontro la cotizacion para convertir la moneda del artículo a moneda de la compra, se actualizará el costo del proveedor pero no se ajustará el precio en stock!";
                                bResp = false;
                            }
                        }
                        else
                            dTasaCambio = dTasa;
                    }
                    decimal dPrecio = 0;
                    // With PRECIO 100, BONIFI 10 and a rate of 1, mode 1 gives a price of 90 and
                    // clears the article's BONIFI_. Mode 2 keeps 100 as the price and copies
                    // BONIFI 10 to the article.
                    if (Context.PH.NUMER2_ == 1)  // 1-Descuento Conjunto 2-Descuento Desdoblado
                    {
                        dPrecio = FuncionesComunes.NNDecimal(detCompro["PRECIO"]) / dTasaCambio * (1 - FuncionesComunes.NNDecimal(detCompro["BONIFI"]) / 100);
                        Articles.BONIFI_ = 0;
                        Articles.STRBON_ = "0";
                    }
                    else
                    {
                        dPrecio = FuncionesComunes.NNDecimal(detCompro["PRECIO"]) / dTasaCambio;
                        Articles.BONIFI_ = FuncionesComunes.NNDecimal(detCompro["BONIFI"]);
                        Articles.STRBON_ = FuncionesComunes.NNDecimal(detCompro["BONIFI"]).ToString();
                    }

                    // When the converted price already equals COSREP_ and BONIFI_ is zero, nothing
                    // is written and false is returned.
                    if (Articles.COSREP_ != FuncionesComunes.NNDecimal(dPrecio) || Articles.BONIFI_ != 0)
                    {
                        if (Context.PH.NUMER1_ == 1)  // 0-Reemplaza Costo 1-Calcula Precio Promedio en función de stock
                        {
                            decimal stocfi = ObtenerStockFisico(Articles.CODIGO_);  // Stock Fisic0 de todos los depositos para calcular el promedio x art
                            stocfi = FuncionesComunes.NNDecimal(FuncionesComunes.IIf(stocfi < 0, 0, stocfi)); // Stock no debe ser menor a 0 para poder calcular el promedio
                            // This is a weighted average of stock and purchase: 10 units at 50
                            // plus 5 bought at 80 give (500 + 400) / 15 = 60. With stock clamped
                            // to zero, the new cost is just the purchase price. Because CANTID is
                            // positive here, the divisor is never zero.
                            Articles.COSREP_ = (stocfi * Articles.COSREP_ + FuncionesComunes.NNDecimal(detCompro["CANTID"]) * (dPrecio)) / (stocfi + FuncionesComunes.NNDecimal(detCompro["CANTID"]));
                        }
                        else
                        {
                            // The replacement cost is rounded to four decimals, while the averaged
                            // cost above is not rounded.
                            Articles.COSREP_ = FuncionesComunes.NNDecimal(Math.Round(dPrecio, 4));
                        }
                        if (Context.PH.BOOLE2_) // Recalcula la utilidad del producto a partir del precio y costo
                        {
                            // Example: a PRELIS_ of 120, a COSREP_ of 80 and a BONIFI_ of 0 give a
                            // PORUTI_ of (1.5 - 1) * 100 = 50. In the other branch PRELIS_ is
                            // rebuilt instead, so a COSREP_ of 60 with a PORUTI_ of 50 gives 90.
                            Articles.PORUTI_ = Math.Round(((Articles.PRELIS_ / (Articles.COSREP_ * (1 - Articles.BONIFI_ / 100))) - 1) * 100, 2);
                            Articles.STRUTI_ = FuncionesComunes.NNString(Articles.PORUTI_);
                        }
                        else
                        {
                            Articles.PRELIS_ = Math.Round(Articles.COSREP_ * (1 - Articles.BONIFI_ / 100) * (1 + Articles.PORUTI_ / 100), 4);
                        }

                        // Only a successful write here sets bResp to true.
                        if (!Articles.Modificar(clsArchivos.cDel, ref strErr))
                        {
                            strErr = "Error actualizando costo en articulo.  Err: " + strErr;
                            bResp = false;
                        }
                        else
                        {
                            bResp = true;
                        }
                    }
                }
                else
                {
                    strErr = "El artículo tiene cantidad 0 o no hay stock";
                    bResp = false;
                }
            }
            catch (Exception Er)
            {
                // Any exception is turned into a false result, with the article code and the
                // exception message in strErr.
                strErr = "Error modificando coste del artículo " + FuncionesComunes.NNString(detCompro["CODART"]) + ". Err: " + Er.Message;
                bResp = false;
            }
            return bResp;
        }
        /// <summary>
        /// Copies article oldCod to newCod in one transaction. The loaded record is re-added under
        /// the new code with WOOID_ cleared, and then the old article's provider costs and list
        /// prices are copied. The composition is taken from poDtArtComp, and when ConImg is true
        /// the image links are duplicated. Returns "OK" on success, or the exception message after
        /// rolling back.
        /// </summary>
        public string ClonarTodo(string oldCod, string newCod, bool pbConPrecioProveedor, DataTable poDtArtComp, ref LOGS Log, bool ConImg = false)
        {
            try
            {
                Context.DB.InicioTransaccion();
                ARTICULOS Art = new ARTICULOS(Context);
                Art.CODIGO_ = oldCod;
                if (Art.Validar())
                {
                    // Changing CODIGO_ after Validar and then calling Agregar inserts a new row
                    // that carries every other loaded field of the old article.
                    Art.CODIGO_ = newCod;
                    Art.WOOID_ = 0;
                    string strErr = clsArchivos.cDel;
                    if (!Art.Agregar(false, ref strErr))
                    {
                        throw new Exception("No se agrego el artículo clonado. Err: " + strErr);
                    }

                    // Provider costs and list prices are copied only when the old article has any.
                    DataTable Axp = ConsultarCostosProveedor(oldCod);
                    if (Axp.Rows.Count > 0)
                    {
                        if (!ModificarCostosPorProveedor(Art, Axp))
                        {
                            throw new Exception("No se agregó el costo del artículo por proveedor");
                        }
                    }
                    DataTable Pxl = ConsultarPreciosPorLista(oldCod);
                    if (Pxl.Rows.Count > 0)
                    {
                        if (!ModificarPreciosPorLista(Pxl, newCod))
                        {
                            throw new Exception("No se agregó el precio del artículo por listas");
                        }
                    }
                    // The composition comes from the caller's table, not from the old article, and
                    // a null or empty table leaves the clone without one.
                    if (poDtArtComp != null)
                    {
                        if (poDtArtComp.Rows.Count > 0)
                        {
                            if (!AgregarComposicion(poDtArtComp, newCod))
                            {
                                throw new Exception("No se pudo agregar la composicion del articulo");
                            }
                        }
                    }
                    if (ConImg)
                    {
                        DataTable dtImg = ObtenerImagenesFromCodArt(oldCod);
                        // Only link rows are added, and they point at the same image numbers, so
                        // both articles share the image records.
                        foreach (DataRow dr in dtImg.Rows)
                        {
                            IMG_ART img_art = new IMG_ART(Context);
                            img_art.IMAGEN_ = FuncionesComunes.NNInt32(dr["IMAGEN"]);
                            img_art.CODART_ = newCod;
                            if (!img_art.Agregar(false, ref strErr))
                            {
                                throw new Exception("No se pudo agregar la imagen del articulo  en Doc. Err: " + strErr);
                            }
                        }
                    }
                    // The caller's log entry is written inside the transaction, after all the
                    // copies have been made.
                    if (Log != null)
                    {
                        Context.GrabarLog(Log.CASOUS_, Log.OBSERV_, Log.PKNUME_, Log.PKTEXT_);
                    }
                }
                else
                {
                    // An unknown oldCod ends here, so the caller receives this message as the
                    // result.
                    throw new Exception("No se cargo el modelo?");
                }
                Context.DB.FinTransaccion();
                return "OK";
            }
            catch (Exception Ex)
            {
                Context.DB.RollbackTransaccion();
                return Ex.Message;
            }
        }
        /// <summary>
        /// Returns the bytes of the first image listed for codArt by ConsultarImagenes, or null
        /// when there is none or its record does not validate.
        /// </summary>
        public byte[] ObtenerImagenArticulo(string codArt)
        {
            IMAGENES img = new IMAGENES(Context);
            Sistema Sis = new Sistema(Context);
            try
            {
                DataTable dat = Sis.ConsultarImagenes(codArt);
                if (dat.Rows.Count > 0)
                {
                    img.NUMERO_ = FuncionesComunes.NNInt32(dat.Rows[0]["IMAGEN"]);
                    if (img.Validar())
                    { return img.IMAGEN_; }
                }
                return null;
            }
            catch (Exception E) { throw E; }
        }
        /// <summary>
        /// Obtiene el codigo de articulo para el codigo de barras pasado por parametros
        /// </summary>
        /// <param name="cb">String, codigo de barras</param>
        /// <returns>String, codigo de articulo</returns>
        public string ObtenerCodArtForCodBar(string cb)
        {
            // CB is bound before GetString runs the CODART_FORCODBAR query.
            Context.DB.AddParameter("CB", cb);
            return Context.DB.GetString(Sql.CODART_FORCODBAR);
        }
        /// <summary>
        /// Builds the query from fixed parts: the base part first, an extra part only when
        /// SoloNuevos is true, and the ordering part always last. CODART is bound to codart before
        /// the query runs.
        /// </summary>
        public DataTable ObtenerImagenesFromCodArt(string codart, bool SoloNuevos = false)
        {
            string strSQL = Sql.IMAGENES_DEI_LOGICALIMPORT_;
            if (SoloNuevos) strSQL += Sql.IMAGENES_DEI_LOGICALIMPORT_N_;

            strSQL += Sql.IMAGENES_DEI_LOGICALIMPORT_ORDE;
            Context.AddParameter("CODART", codart);
            return Context.Query(strSQL);
        }
    }
}
