/*
 * Fills one detail grid row from an article lookup and loads, or reloads, the auxiliary tables of
 * a voucher, such as cash, perceptions, coupons, cheques, transfers, retentions, discounts and
 * accounts. SetArticulo reads the article code from the row, validates it through StockHelper.Art
 * and then writes quantity, unit, cost center, location, series and lot flags, price list and
 * finally the purchase or sale totals into the same row. The Dt* accessors share one pattern: the
 * cached field is rebuilt when it is null, when an asiento number is given or when a reload is
 * asked for, and query parameters are added to EN.DB before EN.Query runs. The remaining methods
 * run parameterized lookups by asiento: print detail, accounting entries, total kilos, non-fiscal
 * text lines with placeholder substitution, and duplicate-number checks.
 */
using Comunes;
using System;
using System.Data;
using System.Transactions;
using System.Collections.Generic;
using System.Linq;
using DB_Estandar;

namespace BE_Comprobantes
{
    public partial class BEComproCon : BEComprobantes
    {
        /// <summary>
        /// Dada la row setea el registro en articulos y hace todas las actualizaciones de las otras columnas
        /// </summary>
        public bool SetArticulo(System.Data.DataRow row)
        {
            // The article code is the only input taken from the row; every other column written
            // below is derived from the validated article. If validation fails, the method returns
            // false before any column is touched.
            string sArt = _COL.ART;
            StockHelper.Art.CODIGO_ = row[sArt].NNString();
            if (!StockHelper.Art.Validar()) { return false; }
            if (this.MuestraColumnaEnUnidad > 0)
            {
                // A zero article quantity falls back to 1, so a new line never starts with
                // quantity 0.
                row[_COL.CAN] = StockHelper.Art.CANTID_ == 0 ? 1 : StockHelper.Art.CANTID_;
                row[_COL.UNI] = StockHelper.Art.UNIDAD_;
                // The amount is recomputed only when a price is already present and the displayed
                // unit differs from the article's unit. For example, CAN 2 and PRE 15 give IMP 30,
                // which is copied to CANS, while CAND keeps the unit price.
                if (row[_COL.PRE].NNDecimal() != 0 && this.MuestraColumnaEnUnidad != StockHelper.Art.UNIDAD_)
                {
                    row[_COL.IMP] = row[_COL.CAN].NNDecimal() * row[_COL.PRE].NNDecimal();
                    row[_COL.CANS] = row[_COL.IMP];
                    row[_COL.CAND] = row[_COL.PRE].NNDecimal();
                }
            }
            else
            {
                // Without a display unit, presentation quantity and presentation size are set only
                // when presentation quantities are accepted.
                if (this.AceptaCantidadDePresentacion)
                {
                    row[_COL.CAN] = StockHelper.Art.CANTID_ == 0 ? 1 : StockHelper.Art.CANTID_;
                    row[_COL.PRELITU] = StockHelper.Art.PRESEN_;
                }
            }
            // The description is read from CEN right after GetCenCos, so the two columns must be
            // set in this order.
            row[_COL.CEN] = GetCenCos(StockHelper.Art.CODIGO_);
            row[_COL.CENDES] = CEN.NOMBRE_;
            row[_COL.IMPINT] = StockHelper.Art.IMPINT_;
            // With ConCantid1 and no price yet, the presentation case moves the quantity into PRE
            // and sets IMP to 1. Otherwise PRE becomes 1.
            if (this.ConCantid1 && row[_COL.PRE].NNDecimal() == 0)
            {
                if (this.AceptaCantidadDePresentacion)
                {
                    row[_COL.IMP] = 1;
                    row[_COL.PRE] = row[_COL.CAN];
                }
                else
                {
                    row[_COL.PRE] = 1;
                }
            }
            row[_COL.TIPPRO] = StockHelper.Art.TIPPRO_;
            row[_COL.PERCEP] = StockHelper.Art.PERCEP_;
            row[_COL.MUESTK] = StockHelper.Art.MUESTK_;
            decimal cotiz;
            short nLis;
            decimal bon;
            if (this.VerUbicacionXLinea)
            {
                // The deposit is chosen by fallback: the asiento's deposit, else DepositoXDef,
                // else the user's deposit. For example, an asiento deposit of 0 and a default of 0
                // end in EN.Usuario.DEPOSI_.
                short Dep = Asi.DEPOSI_ != 0 ? Asi.DEPOSI_ : Convert.ToInt16(this.DepositoXDef);
                Dep = Dep == 0 ? EN.Usuario.DEPOSI_ : Dep;
                row[_COL.POSICION] = StockHelper.ObtenerPosicionXDefecto(StockHelper.Art.CODIGO_, this.EsVentas, Dep);
                // The location description is written only when the location number returned above
                // validates. Otherwise POSICIONDESC keeps its previous value.
                UBICACIONES_ART ubica = new UBICACIONES_ART(EN) { NUMERO_ = row[_COL.POSICION].NNInt32() };
                if (ubica.Validar())
                {
                    row[_COL.POSICIONDESC] = ubica.NOMBRE_;
                }
            }
            else
            {
                row[_COL.POSICION] = StockHelper.Art.UBICAC_;
            }
            row[_COL.CONSERIE] = StockHelper.Art.CONSER_;
            row[_COL.CONLOTE] = StockHelper.Art.CONLOTE_;
            // The internal serial number is copied only when the voucher handles serial numbers
            // and the article is serialized.
            if (this.ConNrosSerie && StockHelper.Art.CONSER_)
            {
                row[_COL.NROS] = StockHelper.Serial.NUMINT_;
            }
            // This exchange rate converts from the article's currency to the header currency at
            // the header date. Every cost and price below is multiplied by it.
            cotiz = TesoreriaHelper.ObtenerTasa(StockHelper.Art.MONEDA_, Cab.MONEDA_, Cab.FECHA_);
            // The list number starts at 1 and is replaced by LIS.NUMERO_ when lists are shown.
            // With per-line lists, the row's own list wins only if the filter built from NUMEROLIS
            // and the row's list value matches a row in GetListas(0).
            nLis = 1;
            if (this.MuestraListas)
            {
                nLis = LIS.NUMERO_;
                if (this.ListasXLinea)
                {
                    if (this.GetListas(0).Select(_COL.NUMEROLIS + row[_COL.LIS].NNInt16().ToString()).Count() > 0)
                    {
                        nLis = row[_COL.LIS].NNInt16();
                        var vLista = new LISTAPRECIOS(EN) { NUMERO_ = nLis };
                        vLista.Validar();
                        row[_COL.LISTDC] = vLista.DESCRI_;
                    }
                    else
                    {
                        // When the row's list is not among the available lists, only the
                        // description is taken from LIS. nLis stays at LIS.NUMERO_.
                        row[_COL.LISTDC] = LIS.DESCRI_;
                    }
                }
            }
            row[_COL.ESCOMP] = StockHelper.Art.ESCOMP_;
            // Composition is set up here, before the totals. The purchase and sale branches below
            // read the DsComposiciones table named after the row's ETAPAS value.
            if (SolapaHijos && StockHelper.Art.ESCOMP_)
            { SetComposicion(row, nLis); }
            // When SetOferta returns true for the server date, the article description goes into
            // the additional details column.
            if (StockHelper.SetOferta(EN.FechaServer(), EsCompras))
            {
                row[_COL.DETALLES_AD] = StockHelper.Art.DESCRI_;
            }

            #region TOTALES
            bon = 0;
            if (this.EsCompras)
            {
                // A purchase line gets IVA 0 for LIBIVA_ 3, for a budget, or when DiscrIVA() is
                // false. Otherwise it gets the article's IVA rate.
                if (Com.LIBIVA_ == 3 || EsPresupuesto || !DiscrIVA()) { row[_COL.IVA] = 0; }
                else { row[_COL.IVA] = StockHelper.Art.IVA_; }
                if (this.SolapaHijos && StockHelper.Art.ESCOMP_)
                {
                    // For a composed article, the sale-composition types take the replacement cost
                    // times the rate. The purchase-composition types sum price times quantity over
                    // the component rows: for example, 2 × 10 plus 3 × 5 gives 35. Any other type
                    // leaves bon at 0.
                    switch ((FuncionesComunes.ETipoComp)StockHelper.Art.TIPCOM_)
                    {
                        case FuncionesComunes.ETipoComp.VentaConComp:
                        case FuncionesComunes.ETipoComp.VentaLibrementeComp:
                            bon = StockHelper.Art.COSREP_ * cotiz;
                            break;
                        case FuncionesComunes.ETipoComp.CompraConComp:
                        case FuncionesComunes.ETipoComp.CompraLibrementeComp:
                            // The table named DSDETSERI plus the ETAPAS value must exist in
                            // DsComposiciones. The DataTableCollection indexer returns null for a
                            // missing name, and enumerating its Rows would then throw.
                            foreach (System.Data.DataRow rCosto in this.DsComposiciones.Tables[_COL.DSDETSERI + row[_COL.ETAPAS].NNInt16().ToString()].Rows)
                            {
                                bon += rCosto[_COL.PRE].NNDecimal() * rCosto[_COL.CAN].NNDecimal();
                            }
                            break;
                    }
                }
                else
                    bon = StockHelper.Art.COSREP_ * cotiz;
                // RTA and RTAI both start at the net cost. RTAI is replaced below by the cost with
                // tax where that applies.
                row[_COL.RTA] = bon;
                row[_COL.RTAI] = bon;
                // The article's bonification is copied only when the company's CAJA setting loads
                // and its TEXTO1_ equals the EVENTUAL cash type.
                if (EN.PH.Setear(_CONFIG_EMP.CAJA) && EN.PH.TEXTO1_ == _CAJAS.EVENTUAL)
                {
                    row[_COL.BON] = StockHelper.Art.BONIFI_;
                    row[_COL.BONI] = StockHelper.Art.BONIFI_;
                }
                // && binds tighter than ||, so a budget always takes this branch whatever
                // DiscrIVA() and LIBIVA_ say. In that branch RTAI and CANSI both hold the cost
                // with the article's IVA, rounded to four decimals.
                if (DiscrIVA() && Com.LIBIVA_ != 3 || EsPresupuesto)
                {
                    row[_COL.RTAI] = System.Math.Round(bon * (1 + StockHelper.Art.IVA_ / 100), 4);
                    row[_COL.CANSI] = row[_COL.RTAI];
                }
                else
                {
                    row[_COL.CANSI] = System.Math.Round(bon * (1 + StockHelper.Art.IVA_ / 100), 4);
                }
                // For budgets, when the PRESUPUESTO generic setting loads with BOOLE2_ set, the
                // taxed values are replaced by the net cost rounded to four decimals.
                if (this.EsPresupuesto && EN.PH.Setear(_GENERICAS.PRESUPUESTO))
                {
                    if (EN.PH.BOOLE2_)
                    {
                        row[_COL.RTAI] = System.Math.Round(bon, 4);
                        row[_COL.CANSI] = row[_COL.RTAI];
                    }
                }
                // PERC is the internal-tax percentage applied to RTA: RTA 200 with IMPINT_ 5 gives
                // 10. The same amount is added to CANSI only when IMPINT_ is not zero.
                row[_COL.PERC] = System.Math.Round(row[_COL.RTA].NNDecimal() / 100 * StockHelper.Art.IMPINT_, 4);
                if (StockHelper.Art.IMPINT_ != 0)
                {
                    row[_COL.CANSI] = row[_COL.CANSI].NNDecimal() + (row[_COL.RTA].NNDecimal() / 100 * StockHelper.Art.IMPINT_);
                }
            }
            else
            {
                // On the sale side, unlike purchases, DiscrIVA() does not zero the IVA. Only
                // LIBIVA_ 3 or a budget does.
                if (Com.LIBIVA_ == 3 || EsPresupuesto) { row[_COL.IVA] = 0; }
                else { row[_COL.IVA] = StockHelper.Art.IVA_; }
                // dPrecio is declared and zeroed but never read afterwards. nDto and nRecL receive
                // commission and maximum bonification from the negotiation or from GetPrecio.
                decimal dPrecio, nDto, nRecL;
                dPrecio = 0;
                nDto = 0;
                nRecL = 0;
                row[_COL.NNE] = 0;
                row[_COL.NEG] = 0;
                // An active negotiation (non-null, with a non-zero number) overrides list pricing.
                // The price is the negotiated price times the rate, and the quantity is what
                // remains of the negotiated amount. For example, a negotiated CANTID_ of 50 with
                // 20 already recorded in CAN0 leaves 30.
                if (StockHelper.Negoci != null && StockHelper.Negoci.NUMERO_ != 0)
                {
                    System.Data.DataRow rNego = StockHelper.Negoci.dt.Rows[0];
                    bon = StockHelper.Negoci.PRECIO_ * cotiz;
                    nDto = StockHelper.Negoci.COMISI_;
                    nRecL = StockHelper.Negoci.MAXBON_;
                    row[_COL.NEG] = StockHelper.Negoci.NUMERO_;
                    if (this.MuestraColumnaEnUnidad > 0)
                    {
                        // When the article's unit is the displayed unit, the remaining quantity
                        // goes to CANS with CAND 1. Otherwise it goes to CAND with CANS 1. In both
                        // cases CAN mirrors the column that carries the quantity.
                        if (StockHelper.Art.UNIDAD_ == this.MuestraColumnaEnUnidad)
                        {
                            row[_COL.CANS] = StockHelper.Negoci.CANTID_ - rNego[_COL.CAN0].NNDecimal();
                            row[_COL.CAND] = (decimal)1;
                            row[_COL.CAN] = row[_COL.CANS];
                        }
                        else
                        {
                            row[_COL.CANS] = (decimal)1;
                            row[_COL.CAND] = StockHelper.Negoci.CANTID_ - rNego[_COL.CAN0].NNDecimal();
                            row[_COL.CAN] = row[_COL.CAND];
                        }
                    }
                    else
                    {
                        row[_COL.CAN] = StockHelper.Negoci.CANTID_ - rNego[_COL.CAN0].NNDecimal();
                    }
                }
                else
                {
                    if (this.SolapaHijos && StockHelper.Art.ESCOMP_)
                    {
                        switch ((FuncionesComunes.ETipoComp)StockHelper.Art.TIPCOM_)
                        {
                            case FuncionesComunes.ETipoComp.VentaConComp:
                            case FuncionesComunes.ETipoComp.VentaLibrementeComp:
                                // GetPrecio returns the unit price for the list and rate, and it
                                // fills nDto and nRecL through the ref arguments.
                                bon = StockHelper.GetPrecio(nLis, cotiz, ref nDto, ref nRecL);//me devuelve el precio del articulo por listas y comisiones
                                break;
                            case FuncionesComunes.ETipoComp.CompraConComp:
                            case FuncionesComunes.ETipoComp.CompraLibrementeComp:
                                // Each component is priced on its own. Its price is written back
                                // into the component row, and bon accumulates price times
                                // component quantity. nDto and nRecL end with the values from the
                                // last component.
                                foreach (System.Data.DataRow rSerie in this.DsComposiciones.Tables[_COL.DSDETSERI + row[_COL.ETAPAS].NNInt16().ToString()].Rows)
                                {
                                    var importe = StockHelper.GetPrecio(nLis, cotiz, ref nDto, ref nRecL, rSerie[_COL.ARTC].NNString(), false);
                                    rSerie[_COL.DSPRECIO] = importe;
                                    bon += importe * rSerie[_COL.CAN].NNDecimal();
                                }
                                break;
                        }
                    }
                    else
                    {
                        bon = StockHelper.GetPrecio(nLis, cotiz, ref nDto, ref nRecL);//me devuelve el precio del articulo por listas y comisiones
                    }
                }
                // When additional values are configured, AgregarValoresAdicionales may adjust bon
                // by ref before it is stored as the line price.
                if (!string.IsNullOrEmpty(ValoresAdicionalesTitulo))
                {
                    StockHelper.AgregarValoresAdicionales(row, ref bon, StockHelper.Art.SUBRUB_, StockHelper.Art.MODELO_, StockHelper.Art.CODIGO_, nLis, StockHelper.Art.TIPPRO_, Cta.NUMINT_, Cta.CATEGO_, Cta.ZONA_, MV.VENDED_);
                }
                row[_COL.PRE] = bon;
                row[_COL.LIS] = nLis;
                row[_COL.NNE] = nDto;
                row[_COL.BONPOR] = nRecL;
                // The cost is the replacement cost minus its bonification percentage, converted by
                // the rate. For example, COSREP_ 200, BONIFI_ 10 and a rate of 1.5 give (200 − 20)
                // × 1.5 = 270.
                row[_COL.RTA] = (StockHelper.Art.COSREP_ - (StockHelper.Art.COSREP_ / 100 * StockHelper.Art.BONIFI_)) * cotiz;

                // For sale-composition types, the cost is replaced by the sum of the component
                // costs, but only if ConsultarComposicion returns rows. Each component is
                // converted with the rate of its own currency.
                switch ((FuncionesComunes.ETipoComp)StockHelper.Art.TIPCOM_)
                {
                    case FuncionesComunes.ETipoComp.VentaConComp:
                    case FuncionesComunes.ETipoComp.VentaLibrementeComp:
                        System.Data.DataTable sub =  StockHelper.ConsultarComposicion(StockHelper.Art.CODIGO_, 0, _COL.RTA, 1);
                        if (sub.Rows.Count > 0)
                        {
                            decimal TotCosto = 0;
                            foreach (DataRow rr in sub.Rows)
                            {
                                decimal cotiI = TesoreriaHelper.ObtenerTasa(rr[_COL.MONEDA].NNInt16(), Cab.MONEDA_, Cab.FECHA_);
                                TotCosto += rr[_COL.CAN].NNDecimal() * rr[_COL.RTA].NNDecimal() * cotiI;
                            }
                            row[_COL.RTA] = TotCosto;
                        }
                        break;
                }
                // The per-sale discount is applied after PRE, LIS, NNE, BONPOR and RTA are already
                // in the row.
                SetDtoXVenta(row, Cta.NUMINT_);
                // This uses the same precedence as on the purchase side, so a budget always gets
                // the taxed values here.
                if (DiscrIVA() && Com.LIBIVA_ != 3 || EsPresupuesto)
                {
                    row[_COL.RTAI] = System.Math.Round(bon * (1 + StockHelper.Art.IVA_ / 100), 4);
                    row[_COL.CANSI] = row[_COL.RTAI];
                }
                else
                {
                    row[_COL.CANSI] = System.Math.Round(bon * (1 + StockHelper.Art.IVA_ / 100), 4);
                }
                if (this.EsPresupuesto && EN.PH.Setear(_GENERICAS.PRESUPUESTO))
                {
                    if (EN.PH.BOOLE2_)
                    {
                        row[_COL.RTAI] = System.Math.Round(bon, 4);
                        row[_COL.CANSI] = row[_COL.RTAI];
                    }
                }
                // PERC and the CANSI increment are computed from RTA, so they follow the component
                // cost when one replaced it above.
                row[_COL.PERC] = System.Math.Round(row[_COL.RTA].NNDecimal() / 100 * StockHelper.Art.IMPINT_, 4);
                if (StockHelper.Art.IMPINT_ != 0)
                {
                    row[_COL.CANSI] = row[_COL.CANSI].NNDecimal() + (row[_COL.RTA].NNDecimal() / 100 * StockHelper.Art.IMPINT_);
                }
            }
            return true;
            #endregion
        }
        public System.Data.DataTable ObtenerDetalleDeImpresion(int nAsi)
        {
            // Returns every unified-asiento row for the asiento, ordered by number and then
            // article number.
            var query = SqlWrapper.SELECT(_COL.ASTODAS)
                .FROM(_T.ASIENTOSUNIF)
                .WHERE("ASTODAS.CODIGO_ASIENTO=@asientop")
                .ORDER_BY(_COL.NUMERO + "," + _COL.NUMEROART);
            EN.DB.AddParameter("@asientop", nAsi);
            return EN.Query(query);
        }
        public System.Data.DataTable ObtenerContablesAplicadosAfip(int nAsi)
        {
            // Keeps only the asiento's rows whose book matches the accounting type and does not
            // match the expense type, ordered by book, year and number.
            var query = SqlWrapper.SELECT(_COL.ASTODAS)
                .FROM(_T.ASIENTOSUNIF)
                .WHERE("ASTODAS.CODIGO_ASIENTO=@asientop")
                .AND(C => C.Like(_COL.LIBROO, ComprobantesTipo.Contable))
                .AND(C => C.NotLike(_COL.LIBROO, ComprobantesTipo.Gasto))
                .ORDER_BY(_COL.LIBROO + "," + _COL.ANO + "," + _COL.NUMERO);
            EN.DB.AddParameter("@asientop", nAsi);
            return EN.Query(query);
        }
        public decimal ObtenerTotalKilos(int nAsi)
        {
            // Sums quantity times kilos per unit over the stock rows of the asiento and returns
            // the total as a decimal.
            var query = SqlWrapper.SELECT("SUM(ISNULL(CANTID,0)*UNIKILOS)")
                .FROM("(SELECT CAN END AS CANTID,IIF(UNIDAD<>'KILOGRAMO',IIF(UN.CODIGO_ARTI ARTUNI.CODIGO_ARTI AND UNIDAD=UM.U_MEDIDA,CANTREL / ISNULL(M4,1),dbo.UNIDAD_KILOS(UNIDAD,dbo.NNString(dbo.NNInt16(CAN)))),1) as UNIKILOS FROM MSTOCK1 WHERE ASIM1=@asientop)  AST")
                .JOIN(JoinType.Left, "ARTUNI ARTUNI ON ARTUNI.CODIGO_ARTI ASTO.CODIGO_ARTI AND ARTUNI.UNIDAD_ASTO.UNIDAD")
                .JOIN(JoinType.Left, "UNIMEDI UM ON UM.U_MEDIDA ASTO.UNIDAD");
            EN.DB.AddParameter("@asientop", nAsi);
            return EN.DB.GetDecimal(query);
        }
        public List<string> ObtenerLineasDeTextoNoFiscal(int nAsi)
        {
            // Each stored text is split on '\n', and every resulting line becomes one output
            // entry, even an empty one.
            var query = SqlWrapper.SELECT(_COL.TXTNOFISCA).FROM(_T.MSALDOS1).WHERE("(MSALDOS1.ASIM1=@asientop)").ORDER_BY(_COL.NUMERO);
            EN.DB.AddParameter("@asientop", nAsi);
            List<string> lisSalida = new List<string>();
            var dt = EN.Query(query);
            foreach (System.Data.DataRow rConsulta in dt.Rows)
            {
                foreach (var linea in FuncionesComunes.NNString(rConsulta[_COL.DETALLE_CHEQUE]).Split('\n'))
                {
                    string lineaFormat = linea;
                    //cabecera
                    Cab.SetTable();
                    foreach (System.Data.DataColumn colu in Cab.Columns)
                        if (lineaFormat.Contains("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]"))
                            lineaFormat = lineaFormat.Replace("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]", FuncionesComunes.NNString(Cab.Rows[0][colu.ColumnName]));
                    //Usuario
                    EN.Usuario.SetTable();
                    foreach (System.Data.DataColumn colu in EN.Usuario.Columns)
                        if (lineaFormat.Contains("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]"))
                            lineaFormat = lineaFormat.Replace("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]", FuncionesComunes.NNString(EN.Usuario.Rows[0][colu.ColumnName]));
                    //Empresa
                    EN.Empresa.SetTable();
                    foreach (System.Data.DataColumn colu in EN.Empresa.Columns)
                        if (lineaFormat.Contains("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]"))
                            lineaFormat = lineaFormat.Replace("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]", FuncionesComunes.NNString(EN.Empresa.Rows[0][colu.ColumnName]));
                    //CUENTAS
                    Cta.SetTable();
                    foreach (System.Data.DataColumn colu in Cta.Columns)
                        if (lineaFormat.Contains("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]"))
                            lineaFormat = lineaFormat.Replace("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]", FuncionesComunes.NNString(Cta.Rows[0][colu.ColumnName]));
                    // Vendor placeholders are replaced only when the vendor of MV.VENDED_
                    // validates. Otherwise they stay in the line unchanged.
                    VENDEDORES rVen = new VENDEDORES(EN) { NUMERO_ = MV.VENDED_ };
                    if (rVen.Validar())
                    {
                        foreach (System.Data.DataColumn colu in rVen.Columns)
                            if (lineaFormat.Contains("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]"))
                                lineaFormat = lineaFormat.Replace("[" + colu.Table.TableName + "-" + colu.ColumnName.ToUpper() + "]", FuncionesComunes.NNString(rVen.Rows[0][colu.ColumnName]));
                    }
                    lisSalida.Add(lineaFormat);
                }
            }
            return lisSalida;
        }
        public System.Data.DataTable DtEfe(int nAsi = 0, bool Recarga = false)
        {
            // The cached table is rebuilt when none exists yet, when an asiento is given or when a
            // reload is asked for. Otherwise the existing instance is returned as it is.
            if (((dtEfe_ == null || nAsi != 0) || Recarga))
            {
                string sCon = EFE();
                if (nAsi != 0)
                {
                    EN.DB.AddParameter("@asientop", nAsi);
                    EN.DB.AddParameter("@pagoOcobro", this.EsPagos ? ComprobantesTipo.EfectivoEmitido : ComprobantesTipo.EfectivoRecibido);
                    // When an asiento is given, the outgoing-cash condition is removed from the
                    // query text, so the query is no longer limited to rows with that condition.
                    sCon = sCon.Replace(" AND CAJAT.SALIENTE_CAJ = 1", "");
                }
                // A reload on an existing table clears it and imports the new rows into the same
                // DataTable object, so code holding that instance sees the fresh data. Otherwise
                // the field is replaced by a new table.
                if (Recarga && dtEfe_ != null)
                {
                    this.dtEfe_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(sCon).Rows)
                    {
                        this.dtEfe_.ImportRow(item);
                    }
                }
                else
                {
                    dtEfe_ = EN.Query(sCon);
                }
                // The cash boxes are reloaded only on a plain reload without an asiento. Both
                // operands are bool, so & gives the same result as &&.
                if ((nAsi == 0 & Recarga))
                {
                    this.CargarCajas();
                }
                // Moves the amount description, account text and detail text columns to positions
                // 0, 1 and 2. The indexer returns null for a missing column name, so all three
                // columns must be in the query result.
                this.dtEfe_.Columns[_COL.DESCRIIMPOR].SetOrdinal(0);
                this.dtEfe_.Columns[_COL.TEXTOCUENTA].SetOrdinal(1);
                this.dtEfe_.Columns[_COL.TEXTODETALLE].SetOrdinal(2);
            }
            return dtEfe_;
        }
        public System.Data.DataTable DtPer(int nAsi = 0, bool Recarga = false)
        {
            if (((dtPer_ == null || nAsi != 0) || Recarga))
            {
                string sCon = PER();
                if (nAsi != 0)
                {
                    // With an asiento, the array variant of the PER query replaces the default
                    // text.
                    sCon = PER(ToStringArrayOrNot.ToArray);
                    EN.DB.AddParameter("@asientop", nAsi);
                }
                if (Recarga && dtPer_ != null)
                {
                    this.dtPer_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(sCon).Rows)
                    {
                        this.dtPer_.ImportRow(item);
                    }
                }
                else
                {
                    dtPer_ = EN.Query(sCon);
                }
                this.dtPer_.Columns[_COL.DESCRIIMPOR].SetOrdinal(0);
                this.dtPer_.Columns[_COL.TEXTOCUENTA].SetOrdinal(1);
                this.dtPer_.Columns[_COL.TEXTODETALLE].SetOrdinal(2);
            }
            return dtPer_;
        }
        public System.Data.DataTable DtCup(int nAsi = 0, bool Recargar = false)
        {
            if (((dtCup_ == null || nAsi != 0) || Recargar))
            {
                // The coupon query is built for the user's business unit. It is rebuilt with -1
                // when the call is not a payment without an asiento.
                string str = CUP(EN.Usuario.UNINEG_);
                if (nAsi == 0 && this.EsPagos)
                {
                    EN.DB.AddParameter("@estadocupon", this.EsPresupuesto ? 1 : 0);
                    EN.DB.AddParameter("@nrocaja", this.MCaja.NROCAJ_);
                    EN.DB.AddParameter("@concepto", (int)ComprobantesTipo.TarjetaDebito);
                    // With cash box number 0, the @estadocupon placeholder is replaced in the text
                    // by the literal 1, so the parameter value added above is not used.
                    if (MCaja.NROCAJ_ == 0)
                    {
                        str = str.Replace("@estadocupon", "1");
                    }
                    str += " AND @APLICA<>15";
                }
                else
                {
                    str = CUP(-1);
                    if (nAsi != 0)
                    {
                        EN.DB.AddParameter("@asientop", nAsi);
                        // With an asiento, the query is limited to that asiento's coupons. Without
                        // one, and outside payments, only rows whose ASIENTO is 0 are loaded.
                        str += " AND @asientop = ASIENTO";
                    }
                    else
                    {
                        str += "\n" + "WHERE ASIENTO = 0";
                    }

                }
                if (Recargar && dtCup_ != null)
                {
                    this.dtCup_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtCup_.ImportRow(item);
                    }
                }
                else
                {
                    dtCup_ = EN.Query(str);
                }
            }
            return dtCup_;
        }
        public System.Data.DataTable DtCheP(int nAsi = 0, bool Recargar = false)
        {
            if (((dtCheP_ == null || nAsi != 0) || Recargar))
            {
                string sCon = CheP();
                if (nAsi != 0)
                {
                    sCon = this.CheP(ToStringArrayOrNot.ToArray);
                    EN.DB.AddParameter("@asientop", nAsi);
                }
                if (Recargar && dtCheP_ != null)
                {
                    this.dtCheP_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(sCon).Rows)
                    {
                        this.dtCheP_.ImportRow(item);
                    }
                }
                else
                {
                    dtCheP_ = EN.Query(sCon);
                }
                // Without an asiento, the rows are cleared after loading, so the caller gets an
                // empty table with the query's columns.
                if ((nAsi == 0))
                {
                    this.dtCheP_.Rows.Clear();
                }
            }
            return dtCheP_;
        }
        public System.Data.DataTable DtChe3(int nAsi = 0, bool Recargar = false)
        {
            if (((dtChe3_ == null || nAsi != 0) || Recargar))
            {
                string str;
                // Third-party cheques for a new payment are filtered by coupon state and cash box.
                // Otherwise the state parameter depends on collection versus payment, and the
                // query uses the sales or purchases book type.
                if (nAsi == 0 && this.EsPagos)
                {
                    EN.DB.AddParameter("@estadocupon", this.EsPresupuesto ? 1 : 0);
                    EN.DB.AddParameter("@nrocaja", this.MCaja.NROCAJ_);
                    str = CHE3(0);
                }
                else
                {
                    EN.DB.AddParameter("@chestado", this.EsCobros ? Comunes.FuncionesComunes.EEstadosCheques.State1CobroSinConf : Comunes.FuncionesComunes.EEstadosCheques.State3EmisDadoBaja);
                    EN.DB.AddParameter("@asientop", nAsi);
                    str = CHE3(this.EsCobros ? FuncionesComunes.ETipoLib.Ventas : FuncionesComunes.ETipoLib.Compras);
                    if (nAsi == 0)
                    {
                        str = str + "\n" + "WHERE CHEASI = 0";
                    }
                }
                if (Recargar && dtChe3_ != null)
                {
                    this.dtChe3_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtChe3_.ImportRow(item);
                    }
                }
                else
                {
                    dtChe3_ = EN.Query(str);
                }
            }
            return dtChe3_;
        }
        public System.Data.DataTable DtTran(int nAsi = 0, bool Recargar = false)
        {
            if (((dtTran_ == null || nAsi != 0) || Recargar))
            {
                EN.DB.AddParameter("@asientop", nAsi);
                // The @operacion value is 12 for collections and 11 otherwise. Both parameters are
                // added before the query text is built and run.
                EN.DB.AddParameter("@operacion", this.EsCobros ? 12 : 11);
                string str = TRANS();
                if (Recargar && dtTran_ != null)
                {
                    this.dtTran_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtTran_.ImportRow(item);
                    }
                }
                else
                {
                    dtTran_ = EN.Query(str);
                }
                // As with the other Dt* tables, a load without an asiento returns the columns with
                // no rows.
                if ((nAsi == 0))
                {
                    this.dtTran_.Rows.Clear();
                }
            }
            return dtTran_;
        }
        public System.Data.DataTable DtRetDin(int nAsi = 0, bool Recargar = false)
        {
            if (((dtRetDin_ == null || nAsi != 0) || Recargar))
            {
                string str;
                if (nAsi == 0)
                {
                    if (this.EsPagos)
                    {
                        str = RET();
                        // For payments flagged as not doing retentions, a filter on TIPO_TRANSC 0
                        // is appended to the RET query.
                        if (this.NoHaceRetencion)
                        {
                            str = str + "\n" + "WHERE RET.TIPO_TRANSC = 0";
                        }
                    }
                    else
                    {
                        str = RET();
                    }
                }
                else
                {
                    EN.DB.AddParameter("@asientop", nAsi);
                    // With an asiento, the RET query is replaced by a fixed select over TRANSCON4
                    // for that asiento with TIPO_TRANSC 0.
                    str = "SELECT RET.NUMERO_RET,RET.CAITIVA,RET.PORRET,RET.BASE,RET.IMPRET,RET.NROCUEN,RET.FECHACOM\n" + "FROM TRANSCON4 RET\n" + "WHERE CODIGO_ASI = @asientop AND RET.TIPO_TRANSC = 0";
                }
                if (Recargar && dtRetDin_ != null)
                {
                    this.dtRetDin_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtRetDin_.ImportRow(item);
                    }
                }
                else
                {
                    dtRetDin_ = EN.Query(str);
                }
            }
            return dtRetDin_;
        }
        public System.Data.DataTable DtRetDet(int nAsi = 0, string sCom = "", bool Recargar = false)
        {
            if (((dtRetDet_ == null || nAsi != 0) || Recargar))
            {
                // The retention detail query is built from the IVA code returned by
                // getCodigoIva(). The voucher type passed as sCom is bound to @comptipo.
                string str = RetDet(getCodigoIva());
                EN.DB.AddParameter("@asientop", nAsi);
                EN.DB.AddParameter("@comptipo", sCom);
                if (Recargar && dtRetDet_ != null)
                {
                    this.dtRetDet_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtRetDet_.ImportRow(item);
                    }
                }
                else
                {
                    dtRetDet_ = EN.Query(str);
                }
                if ((nAsi == 0))
                {
                    this.dtRetDet_.Rows.Clear();
                }
            }
            return dtRetDet_;
        }
        public System.Data.DataTable DtDtos(int nAsi = 0, bool Recargar = false)
        {
            if (((dtDtos_ == null || nAsi != 0) || Recargar))
            {
                string str = Dtos();
                EN.DB.AddParameter("@uninegt", EN.Usuario.UNINEG_);
                if (nAsi != 0)
                {
                    // With an asiento, the payment discounts query replaces the default one. The
                    // business-unit parameter is still added in both cases.
                    str = DtosPagos();
                    EN.DB.AddParameter("@asientop", nAsi);
                }
                if (Recargar && dtDtos_ != null)
                {
                    this.dtDtos_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtDtos_.ImportRow(item);
                    }
                }
                else
                {
                    dtDtos_ = EN.Query(str);
                }
            }
            return dtDtos_;
        }
        public System.Data.DataTable DtCuentasCon(int nAsi = 0, bool Recargar = false)
        {
            // This accessor caches in dtCar_. @salienteo is "S" for payments and "N" otherwise,
            // and a load without an asiento returns an empty table.
            if (((dtCar_ == null || nAsi != 0) || Recargar))
            {
                string str = CTTOS();
                EN.DB.AddParameter("@asientoo", nAsi);
                EN.DB.AddParameter("@salienteo", EsPagos ? "S" : "N");
                if (Recargar && dtCar_ != null)
                {
                    this.dtCar_.Rows.Clear();
                    foreach (System.Data.DataRow item in EN.Query(str).Rows)
                    {
                        this.dtCar_.ImportRow(item);
                    }
                }
                else
                {
                    dtCar_ = EN.Query(str);
                }
                if ((nAsi == 0))
                {
                    this.dtCar_.Rows.Clear();
                }
            }
            return dtCar_;
        }
        public bool ExisteChequePro(int che, int num)
        {
            EN.DB.AddParameter("@codcue", che);
            EN.DB.AddParameter("@nrocom", num);
            // Returns true only when the lookup returns exactly 1, so a result of 0 or more than 1
            // gives false.
            return EN.DB.GetNumber(this.ExisteChe()) == 1;
        }
        #region GET and VALIDATE
        public bool YaExiste()
        {
            // Without a book code or a number to save, there is nothing to look up, and the method
            // returns false without querying.
            if (string.IsNullOrEmpty(Codigo) || string.IsNullOrEmpty(NroComGraba))
                return false;
            EN.DB.AddParameter("@tipolib", Codigo);
            EN.DB.AddParameter("@nrocom", NroComGraba);
            int nCantid;
            if (this.EsCompras)
            {
                // On the purchase side the check is per supplier account. A header with account 0
                // counts as not existing.
                if (Cab.CTACTE_ == 0) return false;
                EN.DB.AddParameter("@cuenta", Cab.CTACTE_);
                nCantid = EN.GetNumber(this.ExisteCom());
            }
            else
            {
                nCantid = EN.GetNumber(this.ExistePag());
            }
            // Any non-zero count means the number is already used.
            return nCantid != 0;
        }
        public int ObtenerUltimoAsi()
        {
            // Returns 0 without querying when the book code or the number to save is empty.
            if (string.IsNullOrEmpty(Codigo) || string.IsNullOrEmpty(NroComGraba))
                return 0;
            EN.DB.AddParameter("@tipolib", Codigo);
            EN.DB.AddParameter("@nrocom", NroComGraba);
            return EN.GetNumber(this.ObtenerUltimo());
        }
        public bool ValidarNroFiscal()
        {
            // The NUMERO column name is passed by ref as the mask. Whatever the overload writes
            // back into it is discarded, and only its boolean result is returned.
            string sMascFac = _COL.NUMERO;
            return this.ValidarNroFiscal(ref sMascFac);
        }

        #endregion
    }
}
