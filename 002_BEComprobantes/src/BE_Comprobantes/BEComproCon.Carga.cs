/*
 * Loads detail lines and payment lines into the comprobante's in-memory DataTables and derives
 * their dependent columns. AddArt and PasoReglas build detail rows, either from one article code
 * or by rebuilding the whole detail table from a rules table. Both pass each row through
 * CalcSubTot for net price, discount, tax, total and profitability. The payment side adds cash and
 * card rows and fills currency, rate and base-currency amount on existing rows, always converting
 * to currency 1. StockHelper.Art and LIS are shared lookup objects that these methods reposition
 * and then read, so what they hold depends on the last call that positioned them.
 */
using BE_Queries;
using System;
using System.Data;
using Comunes;
using System.Collections.Generic;
using SylaVel;
using BE_Tesoreria;
using BE_Stock;
using signo = BE_Comprobantes.BEComprobantes.signo;
using BE_Ws_Afip;
using BE_Comprobantes.b;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// Defaults matter: iva = -1 means "take it from the article", nLisPre = 0 means "use the
        /// header price list" and TipPro = 0 means "look the article up". The row is added to
        /// DtDet() before it is returned, so callers get a live row they can still edit.
        /// </summary>
        public DataRow AddArt(string codart, decimal can, decimal preuni, decimal iva = -1,
                                decimal pordto = 0, string descri = "", decimal ImpInt = 0,
                                Int16 AUnidad = 0, decimal AUniPre = 0, decimal APresen = 0, string ACtaCon = "", decimal AValAdi = 0, string AGenArt = "",
                                int nLisPre = 0, decimal Comisi = 0, decimal MaxBon = 0, int TipPro = 0, int ConSer = 0, bool EsComp = false, int RegPad = 0,
                                int NumintRegla=0, Int16 ACenCos = 1, string ANomCen="")
        {
            // Quantity is rounded to 4 decimals, and price and discount to 6, before anything is
            // derived, so every later calculation uses the rounded values.
            DataRow row = DtDet().NewRow();
            can = Math.Round(can, 4);
            preuni = Math.Round(preuni, 6);
            pordto = Math.Round(pordto, 6);
            
            // Only a zero TipPro repositions StockHelper.Art on codart. A caller passing TipPro
            // must have the article already positioned, because IVA and UBICACION below are also
            // read from StockHelper.Art.
            if (TipPro == 0)
            {
                StockHelper.Art.CODIGO_ = codart;
                StockHelper.Art.Validar();
                TipPro = StockHelper.Art.TIPPRO_;
            }
            // Only when the IVA is not supplied does the price get treated as IVA-inclusive and
            // reduced to net. Presupuestos and exempt IVA books force 0%.
            if(iva == -1)
            {
                if(EsPresupuesto || Com.LIBIVA_ == ((int)TIPOLIBROIVA.Exento))
                {
                    iva = 0;
                }
                else
                {
                    iva = StockHelper.Art.IVA_;
                }

                // With IVA discriminated, the price is turned from gross to net: 121 at 21% gives
                // 121 / 1.21 = 100.
                if (DiscrIVA())
                    preuni /= (1M + iva / 100);
            }
            row[(int)dd.IDLISREG]   = 0;
            row[(int)dd.IDCOMPREG]  = 0;
            row[(int)dd.STK]        = can;
            row[(int)dd.CODIGO]     = codart;
            row[(int)dd.DESCRI]     = descri;
            row[(int)dd.PRECIO]     = preuni;
            row[(int)dd.PORDTO]     = pordto;
            row[(int)dd.IVA]        = iva; 
            row[(int)dd.GUARDREG]   = 0;
            row[(int)dd.SUBPORC]    = 0;
            row[(int)dd.ORIGDTO]    = (pordto.ToString());
            row[(int)dd.SUBIVA]     = 0;
            row[(int)dd.SUBIMP]     = 0;
            row[(int)dd.GENART]     = dd.NO;
            row[(int)dd.NROART]     = 0;
            row[(int)dd.CANAUN]     = 0;
            row[(int)dd.PRESENT]    = 0;
            row[(int)dd.TOTFAC]     = 0;
            row[(int)dd.UBICACION]  = StockHelper.Art.UBICAC_;
            // IDMORE, ESCOMPUES and MEPADRE are written only when serial numbers or the child tab
            // are enabled, so otherwise they keep the table's defaults.
            if (ConNrosSerie)
            {
                row[(int)dd.IDMORE] = ConSer;
            }
            if (SolapaHijos)
            {
                row[(int)dd.ESCOMPUES]  = EsComp;
                row[(int)dd.MEPADRE]    = RegPad;
            }
            row[(int)dd.TIPARTIC]   = TipPro;
            // ImpInt is a line total and is spread per unit, e.g. 10 over 4 units gives IMPUNI
            // 2.5. The can > 0 guard avoids a division by zero and leaves IMPUNI unset for zero or
            // negative quantities.
            if(can > 0)
                row[(int)dd.IMPUNI]     = ImpInt/can;
            row[(int)dd.PORBON]     = 0;
            row[(int)dd.COMISI]     = 0;
            if (nLisPre == 0)
                row[(int)dd.LISPRE] = Cab.LISPRE_;
            else
                row[(int)dd.LISPRE] = nLisPre;
            // LIS is repositioned on the row's price list only to copy its description into
            // DESLPRE.
            LIS.NUMERO_ = NNInt16(row[(int)dd.LISPRE]);
            LIS.Validar();
            row[(int)dd.DESLPRE]    = LIS.DESCRI_;
            row[(int)dd.COMISI]     = Comisi;
            row[(int)dd.MAXBO]      = MaxBon;
            // A zero presentation is treated as 1.
            if (APresen == 0) APresen = 1;
            row[(int)dd.PRESENT]    = APresen;
            row[(int)dd.CANINDIRE]  = AUniPre;
            // The unit columns are filled only when both the line unit and the configured display
            // unit are set. If they match, CANTIDAD is the quantity itself. Otherwise it is
            // scaled: 3 packs with AUniPre 12 give CANTIDAD 36 and CANTUNI 3. PRESENT is
            // overwritten accordingly.
            if (AUnidad != 0 && MuestraColumnaEnUnidad != 0)
            {
                row[(int)dd.UNIDAD]     = AUnidad;
                if (AUnidad == MuestraColumnaEnUnidad)
                {
                    row[(int)dd.CANTIDAD]   = can;
                    row[(int)dd.CANTUNI]    = APresen;
                    row[(int)dd.PRESENT]    = row[(int)dd.CANTUNI];
                }
                else
                {
                    row[(int)dd.CANTIDAD]   = can * AUniPre;
                    row[(int)dd.CANTUNI]    = can;
                    row[(int)dd.PRESENT]    = row[(int)dd.CANTIDAD];
                }
            }
            row[(int)dd.VALADI] = AValAdi;
            row[(int)dd.GENART] = AGenArt;
            // A nonzero additional value flags the row through GUARDREG = 1.
            if (AValAdi != 0)
                row[(int)dd.GUARDREG] = 1;
            // PRECIOFINAL is the IVA-inclusive price when IVA is discriminated, e.g. 100 at 21%
            // gives 121. Otherwise the price is already final. It must be set before CalcSubTot,
            // which may rebuild PRECIO from it.
            if (DiscrIVA())
                row[(int)dd.PRECIOFINAL]    = Math.Round(FuncionesComunes.NNDecimal(row[(int)dd.PRECIO])*(1+FuncionesComunes.NNDecimal(row[(int)dd.IVA])/100),6);
            else
                row[(int)dd.PRECIOFINAL]    = Math.Round(FuncionesComunes.NNDecimal(row[(int)dd.PRECIO]), 6);
            // The account and cost-center columns are assigned after the subtotal, since
            // CalcSubTot does not read them.
            CalcSubTot(row);
            row[(int)dd.CTACON]     = ACtaCon;
            row[(int)dd.CENCOS]     = ACenCos;
            row[(int)dd.DESCENCOS]  = ANomCen;
            row[(int)dd.NUMINT_ACTUAL]  = NumintRegla;
            DtDet().Rows.Add(row);
            return row;
        }
        /// <summary>
        /// Recomputes a detail row's derived columns from STK, PRECIO, PORDTO, IVA, IMPUNI and
        /// PRECIOFINAL. With price 100, discount 10%, quantity 2, IVA 21% and no internal tax, it
        /// gives SUBPORC 20, SUBIMP 90, SUBIVA 18.9, CAJA 108.9, and SUBTOT 180 when IVA is
        /// discriminated or 217.8 when it is not.
        /// </summary>
        public void CalcSubTot(DataRow row)
        {
            decimal IvaPorc = NNDecimal(row[(int)dd.IVA]);
            decimal ImpUni = NNDecimal(row[(int)dd.IMPUNI]);
            decimal PrecioFinal = NNDecimal(row[(int)dd.PRECIOFINAL]);
            // In final-price mode PRECIOFINAL drives PRECIO: the unit internal tax is subtracted,
            // rounded to 4 decimals. When PRECIOFINAL is zero it is seeded from PRECIO instead.
            if (MuestraPrecioFinal)
            {
                if (PrecioFinal != 0)
                {
                    row[(int)dd.PRECIO] = Math.Round(PrecioFinal - ImpUni,4);
                }
                else
                {
                    row[(int)dd.PRECIOFINAL] = row[(int)dd.PRECIO];
                }
                
            }
            decimal preuni = NNDecimal(row[(int)dd.PRECIO]);
            decimal pordto = NNDecimal(row[(int)dd.PORDTO]);
            decimal can = NNDecimal(row[(int)dd.STK]);
            // Unless IVA is discriminated on a non-exempt book, or in final-price mode, the stored
            // price counts as IVA-inclusive and is reduced to net for the calculations, e.g. 121
            // at 21% gives 100. Only final-price mode writes that net value back into PRECIO.
            if (!(DiscrIVA() && Com.LIBIVA_ != ((int)TIPOLIBROIVA.Exento)) || MuestraPrecioFinal)
            {
                preuni = preuni / (1 + IvaPorc / 100);
                if(MuestraPrecioFinal)
                    row[(int)dd.PRECIO] = preuni;
            }
            // SUBPORC is the discount amount for the whole line, while SUBIMP, SUBIVA and CAJA are
            // per-unit values after the discount.
            row[(int)dd.SUBPORC] = Math.Round((preuni / 100) * pordto * can, 6);
            row[(int)dd.SUBIMP] = Math.Round((preuni * (1 - pordto / 100)), 6);
            row[(int)dd.SUBIVA] = Math.Round((preuni * (1 - pordto / 100)) / 100 * IvaPorc, 8);
            row[(int)dd.CAJA] = Math.Round((preuni * (1 - pordto / 100)) * (1 + IvaPorc / 100), 6);
            // SUBTOT includes IVA per unit unless IVA is discriminated outside final-price mode.
            // It adds the unit internal tax in both cases and is rounded to cents.
            if (!DiscrIVA() || MuestraPrecioFinal)
            {
                row[(int)dd.SUBTOT] = Math.Round(can * ((preuni * (1 - pordto / 100)) * (1 + IvaPorc / 100) + ImpUni), 2);
            }
            else
            {
                row[(int)dd.SUBTOT] = Math.Round(can * ((preuni * (1 - pordto / 100)) + ImpUni), 2);
            }
            // For the CodArtSobreFac article, a nonzero CUBO replaces CANAUN, which is the unit
            // cost used by the profitability step below.
            if(NNString(row[(int)dd.CODIGO]) == CodArtSobreFac)
            {
                if(NNDecimal(row[(int)dd.CUBO]) != 0)
                {
                    row[(int)dd.CANAUN] = NNDecimal(row[(int)dd.CUBO]);
                }
            }
            // Profitability compares the net discounted amount with the cost: cost 50 × 2 = 100
            // and sale 90 × 2 = 180 give (180 / 100 − 1) × 100 = 80, shown formatted with the
            // percent suffix. A zero cost writes the NOESTADO marker, avoiding a division by zero.
            if (MuestraRentabilidad)
            {
                decimal COSTO = Math.Round(NNDecimal(row[(int)dd.CANAUN]), 6);
                decimal MONTOCOSTO = Math.Round(COSTO * can, 2);
                if (MONTOCOSTO == 0)
                {
                    row[(int)dd.GANANCIA] = dd.NOESTADO;
                }
                else
                {
                    decimal renta1 = Math.Round(preuni * (1 - pordto / 100) * can, 2);
                    decimal renta2 = Math.Round(((renta1 / MONTOCOSTO) - 1) * 100, 2);
                    row[(int)dd.GANANCIA] = renta2.ToString(dd.GANASTR) + dd.PORCEN;
                }
            }
        }
        /// <summary>
        /// Fills the coupon row's defaults only when the card in IDTAR validates. The holder text
        /// joins the titular's name and CUIT.
        /// </summary>
        public void SetTarjeta(DataRow r)
        {
            TARJETAS t = new TARJETAS(EN) { NUMERO_ = NNInt16(r[(int)dd.IDTAR]) };
            if (t.Validar())
            {
                r[(int)dd.TICUR] = DefaultNroCupon;
                r[(int)dd.NROTARJ] = DefaultNroAutoriCupon;

                r[(int)dd.HOL_] = Tit.NOMBRE_ + dd.YCUIT + Tit.CUIT_;
                r[(int)dd.TEL_] = Tit.TELEFO_;
                r[(int)dd.PAGOS] = 1;
                TIPO_PAGO tp;
                // Cards whose uppercased description contains dd.FINAC get 3 installments and
                // payment type 3; all others get 1 and payment type 1. The payment type's name is
                // what goes into TIPAG.
                if (t.DESCRI_.ToUpper().Contains(dd.FINAC))
                {
                    r[(int)dd.CUOTAS] = 3;
                    tp = new TIPO_PAGO(EN) { NUMERO_ = 3 };
                }
                else
                {
                    r[(int)dd.CUOTAS] = 1;
                    tp = new TIPO_PAGO(EN) { NUMERO_ = 1 };
                }
                tp.Validar();
                r[(int)dd.TIPAG] = tp.NOMBRE_;
                r[(int)dd.TIPTAR] = t.TIPO_;
            }
        }
        /// <summary>
        /// Created on first access, so it is never null for callers.
        /// </summary>
        public DataSet DsComposiciones
        {
            get
            {
                if (dsComposiciones_ == null)
                {
                    dsComposiciones_ = new DataSet();
                }
                return dsComposiciones_;
            }
        }
        /// <summary>
        /// Gives the row a composition id from the idProxComp_ counter if it has none, then
        /// replaces the DataSet table named after that id with a fresh query result. Any exception
        /// is caught and discarded, so nothing reaches the caller.
        /// </summary>
        public void SetComposicion(DataRow row, short nlis)
        {
            try
            {
                int id = NNInt32(row[(int)dd.IDCOMPREG]);
                string art = NNString(row[(int)dd.CODIGO]);
                if (id == 0)
                {
                    idProxComp_ += 1;
                    row[(int)dd.IDCOMPREG] = idProxComp_;
                    id = idProxComp_;
                }
                // Removing the old table first lets a repeated call rebuild the composition
                // instead of failing on a duplicate table name.
                if(DsComposiciones.Tables.Contains(dd.COMPOD + id.ToString()))
                    DsComposiciones.Tables.Remove(dd.COMPOD + id.ToString());

                StockHelper.DtComp = StockHelper.ConsultarComposicion(art, nlis, dd.NO);
                // An empty composition adds no table, so the id stays assigned with no table
                // behind it.
                if(StockHelper.DtComp.Rows.Count > 0)
                {
                    StockHelper.DtComp.TableName = dd.COMPOD + id.ToString();
                    foreach (DataRow item in StockHelper.DtComp.Rows)
                    {
                        // Component prices in another currency are converted to the header
                        // currency at the server date's rate.
                        if (Cab.MONEDA_ != NNInt16(item[(int)dd.MONEDACOMP]))
                        {
                            var tasa = TesoreriaHelper.ObtenerTasa(NNInt16(item[(int)dd.MONEDACOMP]), Cab.MONEDA_, EN.FechaServer());
                            item[(int)dd.PRECIOITEM] = NNDecimal(item[(int)dd.PRECIOITEM]) * tasa;
                        }
                    }
                    DsComposiciones.Tables.Add(StockHelper.DtComp);
                }
            }
            catch (Exception)
            {

            }
        }
        /// <summary>
        /// Rebuilds the detail from scratch: DtDet() and the header observation are reset, then
        /// each rule row with a nonzero quantity becomes one detail row. Columns of dt_Reglas are
        /// read by fixed position, so its column order must match these indexes.
        /// </summary>
        public void PasoReglas(DataTable dt_Reglas, bool AplicaTodo = false, int AplicaEtapa = 0)
        {
            DtDet().Rows.Clear();
            Cab.OBSERV_ = dd.NO;
            List<string> list = new List<string>();
            int i = 1;
            AuxCom = new BEComprobantes(EN);
            foreach (DataRow row in dt_Reglas.Rows)
            {
                // By default the quantity is rounded to 4 decimals. With AplicaTodo and etapa 0, 1
                // or 2, the unrounded value is used instead.
                decimal Cantidad = Math.Round(NNDecimal(row[10]), 4);

                if (AplicaTodo)
                {
                    if (AplicaEtapa == 0) Cantidad = NNDecimal(row[10]);
                    if (AplicaEtapa == 1) Cantidad = NNDecimal(row[10]);
                    if (AplicaEtapa == 2) Cantidad = NNDecimal(row[10]);

                }
                // Rows whose quantity is zero are skipped entirely and do not advance i, so the
                // header block below runs for the first row that actually loads.
                if (Cantidad != 0)
                {

                    // Header values (deposit, dispatch number, due date, general discounts,
                    // general cost center) are taken once, from the first loaded row only.
                    if (i == 1)
                    {
                        if (MuestraDepositos)
                        {
                            Asi.DEPOSI_ = NNInt16(row[5]);
                        }
                        if (ConNroDespacho)
                        {
                            Cab.NRODES_ = NNString(EN.DB.GetString(dd.QVEADSVWDESPACHOSDETALLE + NNInt32(row[(int)dd.NI_DESPACHO]).ToString()));
                        }
                        if (HeredaFecha)
                        {
                            Cab.FECVEN_ = NNDateTime(row[25]);
                        }
                        // General discounts come from the non-accounting movement when the row has
                        // a dispatch internal number, otherwise from the accounting entry
                        // identified by IDLISREG. Either way they are copied only if that record
                        // validates.
                        if (PermiteDtosGenerales)
                        {
                            if (NNInt32(row[(int)dd.NI_DESPACHO]) != 0)
                            {
                                MOVNOCONTABLES m = new MOVNOCONTABLES(EN);
                                m.NUMINT_ = NNInt32(row[(int)dd.NI_DESPACHO]);
                                if (m.Validar())
                                {
                                    Cab.STRDES_ = m.STRDES_;
                                    Cab.PORDES_ = m.PORDES_;
                                }
                            }
                            else
                            {
                                MOVCONTABLES m = new MOVCONTABLES(EN);
                                m.ASIENT_ = NNInt32(row[(int)dd.IDLISREG]);
                                if (m.Validar())
                                {
                                    Cab.STRDES_ = m.STRDES_;
                                    Cab.PORDES_ = m.PORDES_;
                                }
                            }
                        }
                        if (CenCosGral)
                        {
                            CentroDeCostoGral = NNInt16(row[33]);
                        }
                    }
                    i++;
                    DataRow row2 = DtDet().NewRow();
                    decimal precio = Math.Round(NNDecimal(row[17]), 6);
                    // Rule prices in another currency are converted to the header currency at the
                    // server date's rate before the IVA-inclusive price is derived.
                    if (NNInt16(row[19]) != Cab.MONEDA_)
                    {
                        decimal tasa = TesoreriaHelper.ObtenerTasa(NNInt16(row[19]), Cab.MONEDA_, EN.FechaServer());
                        precio *= tasa;
                    }
                    decimal descuento = Math.Round(NNDecimal(row[22]), 6);
                    decimal precioFinAl = precio;
                    if (DiscrIVA())
                    {
                        precioFinAl = Math.Round(precio * (1 + NNDecimal(row[4]) / 100), 6);
                    }
                    int CantidadRegalo = NNInt32(row[23]);

                    row2[(int)dd.IDLISREG] = 0;
                    row2[(int)dd.IDCOMPREG] = 0;
                    row2[(int)dd.STK] = Cantidad;
                    row2[(int)dd.CODIGO] = NNString(row[0]);
                    row2[(int)dd.IVA] = NNDecimal(row[4]);
                    row2[(int)dd.LISPRE] = NNInt16(row[14]);
                    // SetArticulo runs after code, IVA and price list are set. DESCRI is then
                    // overwritten with the rule's own description.
                    SetArticulo(row2);
                    row2[(int)dd.DESCRI] = NNString(row[16]);
                    row2[(int)dd.PRECIO] = precio;
                    row2[(int)dd.PRECIOFINAL] = precioFinAl;
                    row2[(int)dd.PORDTO] = descuento;
                    row2[(int)dd.ORIGDTO] = NNString(row[20]);
                    row2[(int)dd.CANAUN] = NNDecimal(row[21]);
                    // A zero gift quantity is stored as a presentation of 1.
                    if (CantidadRegalo == 0)
                        CantidadRegalo = 1;
                    row2[(int)dd.PRESENT] = CantidadRegalo;
                    row2[(int)dd.TOTFAC] = NNDecimal(row[15]);
                    row2[(int)dd.COMISI] = NNInt16(row[(int)dd.COMISI]);
                    row2[(int)dd.LISPRE] = NNInt16(row[14]);
                    LIS.NUMERO_ = NNInt16(row[14]);
                    LIS.Validar();
                    row2[(int)dd.DESLPRE] = LIS.DESCRI_;
                    row2[(int)dd.GUARDREG] = NNInt32(row[18]);
                    row2[(int)dd.GENART] = NNInt16(row[11]);
                    row2[(int)dd.NI_DESPACHO] = NNInt32(row[(int)dd.IDTAR]);
                    row2[(int)dd.NUMINT_ACTUAL] = NNInt32(row[38]);
                    row2[(int)dd.IDMORE] = NNInt16(row[(int)dd.IDMORE]);
                    row2[(int)dd.DEPOSI] = NNInt16(row[(int)dd.DEPOSI]);
                    row2[(int)dd.UBICACION] = NNInt16(row[(int)dd.UBICACION]);
                    AuxCom.Codigo = NNString(row[39]);
                    // Rows whose originating comprobante code resolves to a type that must not
                    // touch discounts on recalculation are flagged in TRAEDATOSOTROCOMP.
                    if (AuxCom.Com.CODIGO_ != dd.NO && AuxCom.AlRecalcularNoTocarDtos)
                    {
                        row2[(int)dd.TRAEDATOSOTROCOMP] = 1;
                    }

                    // CalcSubTot runs before the unit columns are set. The account, alicuota and
                    // NROART columns do not affect it.
                    CalcSubTot(row2);
                    row2[(int)dd.CUENTA] = dd.NO;
                    row2[(int)dd.IDALICUOTA] = 1;
                    row2[(int)dd.TIPAGREPPOS] = dd.NO;
                    // The CodArtSobreFac article is marked with NROART 1 only when articles are
                    // summarized and hidden.
                    if (CodArtSobreFac == NNString(row[0]) && ResumirYOcultarArticulos)
                    {
                        row2[(int)dd.NROART] = 1;
                    }
                    else
                        row2[(int)dd.NROART] = 0;
                    if (MuestraColumnaEnUnidad != 0)
                    {
                        if (NNInt32(row[27]) == MuestraColumnaEnUnidad)
                        {
                            row2[(int)dd.CANTIDAD] = Cantidad;
                            row2[(int)dd.CANTUNI] = NNDecimal(row[23]);
                            row2[(int)dd.PRESENT] = row2[(int)dd.CANTUNI];
                        }
                        else
                        {
                            // When the rule's unit differs from the display unit, the quantity is
                            // multiplied by StockHelper.Art.CANTID_, i.e. by whatever article
                            // StockHelper.Art holds at this point.
                            row2[(int)dd.CANTIDAD] = Cantidad * StockHelper.Art.CANTID_;
                            row2[(int)dd.CANTUNI] = Cantidad;
                            row2[(int)dd.PRESENT] = row2[(int)dd.CANTIDAD];
                        }
                    }
                    DtDet().Rows.Add(row2);
                    // The rule and trigger numbers are cut from column 32 by position: characters
                    // 3 to 6 and everything from 8 on. For "XXX0012-0005" that gives 12 and 5.
                    // Shorter strings make Substring throw.
                    int NroRegla = NNInt32(NNString(row[32]).Substring(3, 4));
                    int NroTrigger = NNInt32(NNString(row[32]).Substring(8));
                    string Observa;
                    if (NoPasarObservaPorRegla)
                        Observa = NNString(row[39]) + dd.GionC + NroRegla.ToString() + dd.GionC + NroTrigger.ToString();
                    else
                        Observa = NNString(row[39]) + dd.GionC + NroRegla.ToString() + dd.GionC + NroTrigger.ToString()
                                    + dd.GionP + NNString(row[3]) + dd.yCorchF;
                    // Each distinct observation is appended once, followed by the separator,
                    // however many rule rows produce it.
                    if (!list.Contains(Observa))
                    {
                        list.Add(Observa);
                        Cab.OBSERV_ = Cab.OBSERV_ + Observa + dd.PYCOMA;
                    }
                }
            }
            // Drops the last three characters of the accumulated observation text when anything
            // was added.
            if (Cab.OBSERV_ != dd.NO)
            {
                Cab.OBSERV_ = NNString(FuncionesComunes.Left(Cab.OBSERV_, Cab.OBSERV_.Length - 3));
            }
        }
        /// <summary>
        /// Reloads the cash and coupon tables. The cheque, transfer, discount and retention tables
        /// are reloaded only for collections and payments.
        /// </summary>
        public void RecargarValores()
        {
            DtEfe(0, true);
            DtCup(0, true);
            if(EsCobros || EsPagos)
            {
                DtCheP(0, true);
                DtChe3(0, true);
                DtTran(0, true);
                DtDtos(0, true);
                DtRetDin(0, true);
                DtRetDet(0, dd.NO, true);
            }
        }
        /// <summary>
        /// Adds one cash row. With no account but a shift number, account, description, cash box
        /// and currency come from that shift's first cash account; if the shift has none, an empty
        /// row is still added. MONPES is the amount in base currency, e.g. 100 at rate 2 gives 200.
        /// </summary>
        public void AddEfe(string Cuenta, decimal Monto, short Moneda = 1, decimal Tasa = 1, Int16 Caja = 0, int Turno = 0, string descri = "")
        {
            DataRow row = DtEfe().NewRow();
            if (string.IsNullOrEmpty(Cuenta) && Turno != 0)
            {
                DataTable dt = TesoreriaHelper.ConsultarCtasCajas(0, Turno);
                if (dt.Rows.Count > 0)
                {
                    DataRow r = dt.Rows[0];
                    row[(int)dd.IDLISREG] = 0;
                    row[(int)dd.GUARDREG] = 0;
                    row[(int)dd.CTA] = NNString(r[(int)dd.CUENTA]);
                    row[(int)dd.TIPOCHE] = dd.NO;
                    row[(int)dd.MONTO] = Monto;
                    row[(int)dd.STRMONTO] = dd.NO;
                    row[(int)dd.EXISTE] = 0;
                    row[(int)dd.TASCAM] = Tasa;
                    row[(int)dd.MONPES] = Monto * Tasa;
                    row[(int)dd.DESCRI] = NNString(r[(int)dd.MATERI]);
                    row[(int)dd.CAJA] = NNInt16(r[(int)dd.NUMERO]);
                    row[(int)dd.MONEDAM] = NNString(r[(int)dd.MONEDA_]);
                    row[(int)dd.STRMONEDAM] = NNString(r[(int)dd.MONEDANOM]);
                }
            }
            else
            {
                row[(int)dd.IDLISREG] = 0;
                row[(int)dd.GUARDREG] = 0;
                row[(int)dd.CTA] = Cuenta;
                row[(int)dd.TIPOCHE] = dd.NO;
                row[(int)dd.MONTO] = Monto;
                row[(int)dd.STRMONTO] = dd.NO;
                row[(int)dd.EXISTE] = 0;
                row[(int)dd.TASCAM] = Tasa;
                row[(int)dd.MONPES] = Monto * Tasa;
                row[(int)dd.DESCRI] = descri;
                row[(int)dd.CAJA] = Caja;
                row[(int)dd.MONEDAM] = Moneda;

                // The currency name is filled only when the currency number validates.
                MONEDAS m = new MONEDAS(EN);
                m.NUMERO_ = Moneda;
                if (m.Validar())
                {
                    row[(int)dd.STRMONEDAM] = m.NOMBRE_;
                }
            }
            DtEfe().Rows.Add(row);
        }
        /// <summary>
        /// Replaces all cash rows with one zero-amount row per cash account of TurnoCaja. Accounts
        /// not in currency 1 get their rate to currency 1; the rest use rate 1.
        /// </summary>
        public void CargarCajas()
        {
            BE_Tesoreria.BETesoreria beTsr = new BE_Tesoreria.BETesoreria(EN);
            DtEfe().Rows.Clear();
            foreach (DataRow dr in beTsr.ConsultarCtasCajas(turno:TurnoCaja).Rows)
            {
                decimal _tasa;
                if (NNInt16(dr[(int)dd.MONEDA]) != 1){
                    _tasa = beTsr.ObtenerTasa(NNInt16(dr[(int)dd.MONEDA]), 1);
                }
                else
                {
                    _tasa = 1;
                }
                AddEfe(NNString(dr[(int)dd.CUENTA]), 0, NNInt16(dr[(int)dd.MONEDA]), _tasa, NNInt16(dr[(int)dd.NUMERO]), TurnoCaja, NNString(dr[(int)dd.MATERI]));
            }
        }
        /// <summary>
        /// Resets the row to currency 1 and rate 1, then takes the currency from the row's account.
        /// MONPES is recomputed only when the account validates.
        /// </summary>
        public void SetMonedaYTasaDeCta(DataRow dr, DateTime afecha = default(DateTime))
        {
            dr[(int)dd.MONEDAM] = 1;
            dr[(int)dd.TASCAM] = 1;
            PLANCUENTAS pl = new PLANCUENTAS(EN) { CUENTA_ = NNString(dr[(int)dd.CUENTA]) };
            if(pl.Validar())
            {
                dr[(int)dd.MONEDAM] = pl.MONEDA_;
                MONEDAS m = new MONEDAS(EN);
                m.NUMERO_ = pl.MONEDA_;
                m.Validar();
                dr[(int)dd.STRMONEDAM] = m.NOMBRE_;
                // A rate is looked up only for currencies above 1, at afecha or, when none is
                // given, at the server date.
                if(pl.MONEDA_ > 1)
                {
                    if (afecha == default(DateTime)) afecha = EN.FechaServer();
                    dr[(int)dd.TASCAM] = TesoreriaHelper.ObtenerTasa(pl.MONEDA_,1, afecha);
                }
                dr[(int)dd.MONPES] = NNDecimal(dr[(int)dd.MONTO]) * NNDecimal(dr[(int)dd.TASCAM]);
            }
        }
        /// <summary>
        /// Card type, description, account and payment day are read from the card only when type,
        /// description or account is missing. In that case all four are overwritten, including a
        /// DiaPag that was passed in.
        /// </summary>
        public void AddCup(Int16 idTarjeta, decimal Monto, string NumTar = "",string Autori="",Int16 TipPag = 1,string Titula="",Int16 TipTar = 0, string Descri = "", string CtaCon = "", Int16 DiaPag = 0)
        {
            if(TipTar == 0 || string.IsNullOrEmpty(Descri) || string.IsNullOrEmpty(CtaCon))
            {
                TARJETAS t = new TARJETAS(EN) { NUMERO_ = idTarjeta };
                if (t.Validar())
                {
                    TipTar = NNInt16(t.TIPO_);
                    Descri = NNString(t.DESCRI_);
                    CtaCon = NNString(t.CTACON_);
                    DiaPag = NNInt16(t.DIAPAG_);
                }
            }
            // Missing holder, authorization and coupon number fall back to the account name and
            // the configured default coupon values.
            if (string.IsNullOrEmpty(Titula))
            {
                Titula = Cta.NOMBRE_;
            }
            if(string.IsNullOrEmpty(Autori))
            {
                Autori = DefaultNroAutoriCupon;
            }
            if(string.IsNullOrEmpty(NumTar))
            {
                NumTar = DefaultNroCupon;
            }
            DataRow r = DtCup().NewRow();
            r[(int)dd.IDTAR] = idTarjeta;
            r[(int)dd.DESCRI] = Descri;
            r[(int)dd.NROTARJ] = NumTar;
            r[(int)dd.NROAUT] = Autori;
            r[(int)dd.HOL_] = Titula;
            r[(int)dd.TEL_] = Cta.TELEFO_;
            r[(int)dd.CANTPAG] = TipPag;
            r[(int)dd.TIPAG] = dd.NO;
            r[(int)dd.MONTO] = Monto;
            r[(int)dd.TIPTAR] = TipTar;
            r[(int)dd.STRMONTO] = 1;
            r[(int)dd.STRCONTAB] = CtaCon;
            r[(int)dd.DIAPAG] = DiaPag;
            DtCup().Rows.Add(r);
        }
        /// <summary>
        /// FECHAVALOR takes the local machine clock, while the exchange rate defaults to the server
        /// date. Currency 1 and rate 1 are the defaults, and they stay in place if the bank account
        /// does not validate.
        /// </summary>
        public void SetTranfer(DataRow r, DateTime afecha = default(DateTime))
        {
            r[(int)dd.FECHAVALOR] = DateTime.Now;
            r[(int)dd.TASCAM] = 1;
            r[(int)dd.MONEDAM] = 1;
            CUEBANCOS cb = new CUEBANCOS(EN) { NUMERO_ = NNInt16(r[(int)dd.IDBANCO]) };
            if (cb.Validar())
            {
                r[(int)dd.CUENTA] = cb.CUENTA_; 
                r[(int)dd.MONEDA] = cb.MONEDA_;
                MONEDAS m = new MONEDAS(EN);
                m.NUMERO_ = cb.MONEDA_;
                m.Validar();
                r[(int)dd.MONEDANOM] = m.NOMBRE_;
                // Only foreign-currency bank accounts get a looked-up rate. MONPES is the transfer
                // amount times that rate.
                if (cb.MONEDA_ > 1)
                {
                    if (afecha == default(DateTime)) afecha = EN.FechaServer();
                    r[(int)dd.TASCAM] = TesoreriaHelper.ObtenerTasa(cb.MONEDA_, 1, afecha);
                }
                r[(int)dd.MONPES] = NNDecimal(r[(int)dd.MONTO]) * NNDecimal(r[(int)dd.TASCAM]);
            }
        }
    }
}
