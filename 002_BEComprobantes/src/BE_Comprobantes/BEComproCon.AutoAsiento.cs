/*
 * Builds the detail lines of an automatic accounting entry for the voucher held by this object,
 * using the header in Cab, the entry in Asi and the voucher type in Com. The configuration rows
 * from AutoAsiento(0, "") are walked in order, and each row's Imputa value picks which source of
 * amounts it posts: article lines, supplier or customer totals, cash, cards, taxes, withholdings,
 * transfers, cheques, discounts or coupons to settle. Every posted line raises the shared line
 * counter and turns a negative amount into its absolute value on the opposite side. It then adds
 * that amount to a running debit or credit total. Many branches also save companion records keyed
 * by entry number and line number, such as article movements, serial links, coupon, cheque and
 * bank movements and withholding detail. At the end a gap of up to 0.09 is absorbed into the last
 * saved line, and the entry must balance to two decimals or the method throws.
 */
using System;
using System.Data;
using System.Linq;
using Comunes;

namespace BE_Comprobantes {
	
	public partial class BEComproCon : BEComprobantes {
		 
		/// <summary>
		/// Returns nothing and reports every failure by throwing, including user cancellation
		/// ("event_Cancelado"), unbalanced totals and any failed save. It has no rollback of its
		/// own, so lines saved before a throw are not undone here. Asi.NUMERO_ must already
		/// identify the entry header, because every line and companion record is keyed by it.
		/// </summary>
		private void GenerarDetalleAutoAsiento() {
			// Running sums of every amount posted as "D" or "H". They are compared after all
			// configuration rows are processed, so each branch that saves a DA line must add its
			// final, sign-normalized amount to one of them.
			decimal TotalDebe = default;
			decimal TotalHaber = default;
			// A single article-movement object reused for every article line. SetProperty reloads
			// it from each detail row, but the composition branch changes it further after the
			// parent is saved, so values carry over between saves within one row.
			DETMOVCONTABLES COM = new DETMOVCONTABLES(EN);
			// Created only the first time a detail row carries a non-accounting line id, then
			// reused for every later row.
			DETCONXNOCONXART DETAT = default;
			// One entry-line object reused for all lines. Each branch overwrites its fields and
			// saves it again. After the loop it still holds the last saved line, which the final
			// rounding adjustment edits and saves back with Modificar.
			DETASIENTOS DA = new DETASIENTOS(EN);
			NEGO_CONTABLES NC = new NEGO_CONTABLES(EN);
			
			/* OBJETIVO: Generar las cuentas de forma generica para todos
			 * los cb usando la ctacon de los articulos */
			DA.REGLON_ = 0;
			// The line counter starts at zero and each branch raises it before saving, so the
			// first line is 1 and companion records can use DA.REGLON_ right after the save to
			// point at that line.
			DA.NUMERO_ = this.Asi.NUMERO_;
			// Each returned row is one configured posting rule. The code reads its columns Imputa,
			// Cuenta, TipoDebHab, CEN_COS and CBDev, and the row order sets the order in which
			// entry lines are numbered.
			DataTable aac = AutoAsiento(0, "");
			string TempError = string.Empty;
			// An empty rule set cannot produce an entry, so that case throws at the end of the
			// method instead of saving an empty detail.
			if (aac.Rows.Count > 0) {
				foreach (DataRow dr in aac.Rows) {
					// Cancellation is polled once per rule and again inside the longer inner
					// loops, so a background worker can stop the generation between saves.
					if (EN.Worker != null && EN.Worker.CancellationPending) {
						throw new Exception("event_Cancelado");
					}
					// Imputa values that match no case write nothing for that rule.
					switch (FuncionesComunes.NNInt32(dr["Imputa"])) {
					case (int)FuncionesComunes.EImputaciones.Neto1:
					case (int)FuncionesComunes.EImputaciones.Neto2: {
							// Net amounts are posted only for purchases or sales, or when
							// AceptaDtosConIVA is set.
							if ((EsCompras | EsVentas) | this.AceptaDtosConIVA) {
								// This selects the per-article posting. It applies when the rule's
								// account is not imputable or CBDev equals 99, and Com.DETALL_ is
								// not 3. Otherwise the single summary line in the else branch
								// posts the whole net. If DtDet() fails ValidarDataTable, the
								// per-article path writes nothing.
								if ((!this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])) | (FuncionesComunes.NNInt16(dr["CBDev"]) == 99)) & this.Com.DETALL_ != 3) {
									if (FuncionesComunes.ValidarDataTable(DtDet())) {
										// True when DiscrIVA() is false and MuestraPrecioFinal is
										// not set. In that case unit prices are stored without tax
										// further down.
										bool DiscrimIva = !this.DiscrIVA() & !this.MuestraPrecioFinal;
										// The header discount percentage PORDES_ scales every
										// article amount. For example, 10 gives a factor of 1 -
										// 10/100 = 0.9.
										decimal DtoNCDebito = this.Cab.PORDES_;
										//Varibale para actualizar el id del asiento del anterior articulo
										int IdMovAnt = 0;
										// Each detail row yields one entry line for the article
										// account. It can also yield an article movement, links to
										// serials, non-accounting lines or transactions, and
										// either composition lines or one extra line for the
										// article in CUENTAXART.
										foreach (DataRow renglon in this.DtDet().Rows) {
											if (EN.Worker != null && EN.Worker.CancellationPending) {
												throw new Exception("event_Cancelado");
											}
											// The CANTIDAD column is used as an amount, not only a
											// count. It is subtracted from the line total here and
											// posted separately on the CUENTAXART line below, so
											// the two lines together carry the full discounted
											// total.
											decimal CantidadFacturada = FuncionesComunes.NNDecimal(renglon["CANTIDAD"]);
											DA.REGLON_ += FuncionesComunes.NNInt16(1);
											// When CBDev equals 99, the rule's own account is used
											// for every article. Otherwise each detail row
											// supplies its own account.
											DA.CUENTA_ = (FuncionesComunes.NNInt16(dr["CBDev"]) == 99 ? FuncionesComunes.NNString(dr["Cuenta"]) : FuncionesComunes.NNString(renglon["CUENTA"])).ToString();
											DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
											// Worked example: IMPORTET 1000, CANTIDAD 100, CAMBIO
											// 1, PORDES 10, TASA 1 gives (1000 - 100) * 1 * 0.9 *
											// 1 = 810, rounded to four decimals. The CUENTAXART
											// line later posts 100 * 0.9 = 90, and 810 + 90 = 900
											// matches the discounted total.
											DA.MONTO_ = Math.Round((FuncionesComunes.NNDecimal(renglon["IMPORTET"]) - CantidadFacturada) * FuncionesComunes.NNDecimal(renglon["CAMBIO"]) * (1 - (DtoNCDebito / 100))
												* this.Cab.TASA_, 4);
											//Se agrega el tema de la redondeada del comprobabnte
											if (difRedo != 0) {
												// The voucher rounding difference is added to only
												// one line. It is cleared right away so later lines
												// and later rules do not add it again. Here it is
												// applied before the sign check, so it can itself
												// change which side the line lands on.
												DA.MONTO_ += difRedo;
												difRedo = 0;
											}
											DA.OBSERV_ = this.Asi.CONCEP_ + " " + FuncionesComunes.NNString(renglon["CODIGO"]) + " " + FuncionesComunes.NNString(renglon["DESCRI"]);
											//Modificado para que tome el centro de costo guardado en el detalle
											DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(renglon["CEN_COS"]) : this.CentroDeCostoGral);
											if (DA.CENCOS_ == 0) {
												DA.CENCOS_ = FuncionesComunes.NNInt16(dr["CEN_COS"]);
											}
											DA.TASA_ = this.Cab.TASA_;
											// Amounts are always saved as positive values. A
											// negative amount flips the side, so -50 as "D" is
											// saved as 50 "H". The totals below then count it on
											// the correct side.
											if (DA.MONTO_ < 0) {
												DA.MONTO_ = Math.Abs(DA.MONTO_);
												DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
											}
											if (DA.TIPO_ == "D") {
												TotalDebe += DA.MONTO_;
											} else {
												TotalHaber += DA.MONTO_;
											}
											// This overload reports the reason for a failure
											// through TempError, which goes into the exception
											// message.
											if (!DA.Agregar(false, ref TempError)) {
												throw new Exception("Error al Guardar: " + TempError);
											}
											// The article movement takes its fields from the
											// current detail row before the price, quantity and
											// link fields are adjusted below.
											COM.SetProperty(renglon);
											if (DiscrimIva) {
												// This stores the unit price without tax. For
												// example, PREUNI 121 with IVA 21 becomes 121 / 1.21
												// = 100, rounded to six decimals.
												COM.PREUNI_ = Math.Round(COM.PREUNI_ / (1 + COM.IVA_ / 100), 6);
											}
											//Agregado nuevo campo valor adicional por la combinacion
											if (FuncionesComunes.NNInt16(renglon["PRECIO_CONTABLE"]) == 1) {
												// When PRECIO_CONTABLE is 1, the split-off CANTIDAD
												// amount is kept as an extra value, converted by the
												// header rate. Otherwise the extra value is cleared
												// so nothing carries over from a previous row.
												COM.VALADI_ = CantidadFacturada * this.Cab.TASA_;
											} else {
												COM.VALADI_ = 0;
											}
											// The unit price is reduced by the same CANTIDAD
											// amount removed from the line total, so the movement
											// price matches the amount posted on the article
											// account.
											COM.PREUNI_ -= CantidadFacturada;
											COM.ASIENT_ = Asi.NUMERO_;
											COM.REGLON_ = DA.REGLON_;
											// Counterpart entry and line default to this entry and
											// line only when the detail row did not already bring
											// them.
											if (COM.CTRASI_ == 0) {
												COM.CTRASI_ = this.Asi.NUMERO_;
											}
											if (COM.CTRREG_ == 0) {
												COM.CTRREG_ = DA.REGLON_;
											}
											// Conversion by the header rate happens after the
											// CANTIDAD deduction. The negative-price check then
											// rejects rows where that deduction went past the
											// converted price, but only when CANTIDAD is positive.
											COM.PREUNI_ = Math.Round(COM.PREUNI_ * this.Cab.TASA_, 6);
											if (COM.PREUNI_ < 0 & CantidadFacturada > 0) {
												throw new Exception("El precio unitario del articulo no puede quedar negativo");
											}
											//Redupcion Presentacion
											if (EsVentas && EN.PH.Setear("REDPRESEN") && EN.PH.BOOLE1_ && (Com.SIGNO_ == "+" || EN.PH.BOOLE2_)) {
												StockHelper.Art.CODIGO_ = FuncionesComunes.NNString(renglon["CODIGO"]);
												if (StockHelper.Art.Validar() && StockHelper.Art.CALCAN_ && StockHelper.Art.CANTID_ > 0) {
													COM.PRESEN_ = COM.CANTID_;
													COM.CANTID_ = COM.CANTID_ * StockHelper.Art.CANTID_;
													COM.PREUNI_ = COM.PREUNI_ / StockHelper.Art.CANTID_;
												}
											}
											// This is a parent movement. The no-print flag is
											// forced only when the detail row left it at zero, and
											// it is derived from SolapaHijos, the row's FLAG1 and
											// NOImprimePadres all holding.
											COM.ESHIJO_ = false;
											if (COM.NOIMPR_ == 0) {
												COM.NOIMPR_ = FuncionesComunes.NNInt16(this.SolapaHijos && FuncionesComunes.NNBoolean(renglon["FLAG1"]) && this.NOImprimePadres);
											}
											if (!COM.Agregar(false, ref TempError)) {
												throw new Exception("Error al Guardar: " + TempError);
											}

											// With CargaPrecioXBulto, the article's stored CANTID_
											// is rewritten from the row's CANTBUL. Modificar is
											// called only when the two differ.
											if (this.CargaPrecioXBulto) {
												StockHelper.Art.CODIGO_ = FuncionesComunes.NNString(renglon["CODIGO"]);
												if (StockHelper.Art.Validar() && StockHelper.Art.CANTID_ != FuncionesComunes.NNDecimal(renglon["CANTBUL"])) {
													StockHelper.Art.CANTID_ = FuncionesComunes.NNDecimal(renglon["CANTBUL"]);
													StockHelper.Art.Modificar();
												}
											}

											// A nonzero ID_TN links this accounting line to that
											// non-accounting transaction through NEGO_CONTABLES,
											// keyed by the movement's entry and line.
											if (FuncionesComunes.NNInt32(renglon["ID_TN"]) != 0) {
												NC.NEGOCI_ = FuncionesComunes.NNInt32(renglon["ID_TN"]);
												NC.ASIENT_ = COM.ASIENT_;
												NC.REGLON_ = COM.REGLON_;
												if (!NC.Agregar()) {
													throw new Exception("Error al guardar no se pudo realizar la relacion historica de las transacciones no contables con la contable");
												}
											}
											if (FuncionesComunes.NNInt32(renglon["IDNOCONXART"]) > 0) {
												// The remaining balance of the originating
												// non-accounting line must cover the quantity. For
												// example, a balance of 5 with CANTIDAD 8 throws,
												// and both values are shown with two decimals.
												decimal SaldoLinNoCon = this.ObtenerSaldoLineaNoc(FuncionesComunes.NNInt32(renglon["IDNOCONXART"]));
												if (SaldoLinNoCon < FuncionesComunes.NNDecimal(renglon["CANTIDAD"])) {
													throw new Exception("La cantidad a asentar (" + FuncionesComunes.NNDecimal(renglon["CANTIDAD"]).ToString("#0.00") + ") es mayor al saldo(" + SaldoLinNoCon.ToString("#0.00") + ") de la Linea no contable para el articulo: " + FuncionesComunes.NNString(renglon["CODIGO"]));
												}
												if (DETAT == null) {
													DETAT = new DETCONXNOCONXART(EN);
												}
												//Crea el reistro estableciendo la relación entre las lineas que la originó el movimiento contable
												DETAT.ASIENT_ = COM.ASIENT_;
												DETAT.REGLON_ = COM.REGLON_;
												DETAT.NUMINT_ = FuncionesComunes.NNInt32(renglon["IDNOCONXART"]);
												DETAT.ORICON_ = 1;
												if (!DETAT.Agregar()) {
													throw new Exception("Error al guardar el Detalle Contable X Detalle no Contable");
												}
												//Solo se necesita obtener los nros de series.
												bool AfEst = (FuncionesComunes.NNInt16(renglon["AFEST"]) == 1);
												bool AfStk = (FuncionesComunes.NNInt16(renglon["AFSTK"]) == 1);
												// Serials for lines with a source come from that
												// source line. This runs only when serial numbers
												// are enabled and the row affects either AFEST or
												// AFSTK.
												if ((this.ConNrosSerie && (AfEst || AfStk))) {
													DataTable TablaSeriales = this.StockHelper.ConsultarIDSerialesPorLineaNoCon(DETAT.NUMINT_);
													decimal TotalNroSerie = TablaSeriales.AsEnumerable().Sum(x => FuncionesComunes.NNDecimal(x["CANTID"]));
													if (TablaSeriales.Rows.Count > 0) {
														// The serial quantities must add up to the movement
														// quantity as it stands after any presentation
														// reduction. An empty serial table skips all checks
														// and writes no serial links.
														if (TotalNroSerie != COM.CANTID_) {
															throw new Exception("Error, la cantidad de los seriales(cantidad) es distinto a la cantidad del articulo " + COM.CODART_ + ": " + COM.CANTID_.ToString());
														}
														MOVSERIALESCONTABLES MSC = new MOVSERIALESCONTABLES(EN);
														// One MOVSERIALESCONTABLES object is reused for
														// every serial of this row, each saved against the
														// same entry and line.
														foreach (DataRow drSerial in TablaSeriales.Rows) {
															MSC.ASIENT_ = COM.ASIENT_;
															MSC.REGLON_ = COM.REGLON_;
															MSC.CANTID_ = FuncionesComunes.NNDecimal(drSerial["CANTID"]);
															MSC.NROSER_ = FuncionesComunes.NNInt32(drSerial["IDSERIAL"]);
															if (!MSC.Agregar()) {
																throw new Exception("Error al guardar la relacion entre el serial Nro: " + MSC.NROSER_.ToString() + " y el articulo: " + COM.CODART_);
															}
															// With ControlarSerialesNegativos, the physical
															// stock of each serial is checked after its link is
															// saved. For AFEST rows the stock must be 0 or 1,
															// and for AFSTK rows it must not be below 0.
															if (this.ControlarSerialesNegativos) {
																int StkSerial = this.StockHelper.ObtenerStockFisPorIDSerial(MSC.NROSER_);
																if (AfEst) {
																	if (StkSerial < 0 | StkSerial > 1) {
																		//0 o 1
																		throw new Exception("El serial tiene un stock fisico incorrecto, stock actual: " + StkSerial.ToString());
																	}
																} else if (AfStk) {
																	if (StkSerial < 0) {
																		throw new Exception("El comprobante al confirmarse pondrá al serial en un negativo por lo tengo que anularlo, stock actual: " + StkSerial.ToString() + " - " + COM.CODART_);
																	}
																}
															}
														}
													}
												}
												// When EstadoACambiar is positive, the serial detail
												// found for the source movement gets that state.
												// IdMovAnt holds the last id updated, so consecutive
												// rows sharing the same IDDETSERIE issue the update
												// once; a repeat that is not consecutive updates
												// again.
												if (EstadoACambiar > 0 && FuncionesComunes.NNInt32(renglon["IDNOCONXART"]) > 0) {
													int IDDetSerie = EN.GetNumber("Select IDDETSERIE From DETSERIALESXART Where IDMOV=" + FuncionesComunes.NNInt32(renglon["IDNOCONXART"]).ToString());
													if (IDDetSerie > 0) {
														if (IdMovAnt != IDDetSerie) {
															EN.Execute("Update DETSERIALESXART Set ESTADO=" + EstadoACambiar.ToString() + " Where IDDETSERIE=" + IDDetSerie.ToString());
															IdMovAnt = IDDetSerie;
														}
													}
												}
											} else {
												// Rows without a source line link their single
												// IDSERIAL directly, with quantity 1. This applies
												// only when serials are enabled, AFEST is 1 and the
												// id is nonzero.
												if (this.ConNrosSerie && FuncionesComunes.NNInt16(renglon["AFEST"]) == 1 && FuncionesComunes.NNInt32(renglon["IDSERIAL"]) != 0) {
													MOVSERIALESCONTABLES MSC = new MOVSERIALESCONTABLES(EN);
													MSC.ASIENT_ = COM.ASIENT_;
													MSC.REGLON_ = COM.REGLON_;
													MSC.CANTID_ = 1;
													MSC.NROSER_ = FuncionesComunes.NNInt32(renglon["IDSERIAL"]);
													if (!MSC.Agregar()) {
														throw new Exception("Error al guardar la relacion entre el serial Nro: " + MSC.NROSER_.ToString() + " y el articulo: " + COM.CODART_);
													}
													// The total physical stock of that serial must be 0
													// or 1. This check runs whether or not
													// ControlarSerialesNegativos is set.
													int StkSerial = this.StockHelper.ObtenerStockFisPorIDSerial(MSC.NROSER_);
													if (StkSerial < 0 | StkSerial > 1) {
														//0 o 1
														throw new Exception("El serial tiene un stock fisico incorrecto, stock actual: " + StkSerial.ToString());
													}
													// The per-deposit stock check runs only when
													// negatives are controlled, the voucher affects
													// stock and SIGSTK_ is a single space. It uses the
													// entry's deposit.
													if (this.ControlarSerialesNegativos && this.Com.AFESTK_ && (this.Com.SIGSTK_ == " ")) {
														StkSerial = this.StockHelper.ObtenerStkFisPorIDSerial(MSC.NROSER_, this.Asi.DEPOSI_);
														if (StkSerial < 0) {
															throw new Exception("El articulo: " + COM.CODART_ + " se quedara en un saldo menor a cero en el deposito: " + this.Asi.DEPOSI_.ToString() + ", revise lo detalles que quiere generar.");
														}
													}
												}
											}

											// Cost price updates run only for purchases when the
											// cost checkbox is shown and the row's Costos flag is
											// set. A failed update is written to the log and does
											// not stop the entry.
											if (this.MuestraCheckActCosto && FuncionesComunes.NNBoolean(renglon["Costos"]) && this.Tipo == FuncionesComunes.ETipo.Compras) {
												//Se actualiza el costo del articulo indicado.
												if (!StockHelper.ActualizarPrecioCosto(renglon, this.Cab.MONEDA_, this.Cab.FECHA_, ref TempError)) {
													EN.GrabarLog(UseCase, TempError, 0, "");
												}
											}
											//Carga de composiciones 
											if (this.SolapaHijos && FuncionesComunes.NNBoolean(renglon["FLAG1"]) && DsComposiciones.Tables["Comp" + COM.REGPAD_.ToString()] != null) {
												foreach (DataRow renglonH in DsComposiciones.Tables["Comp" + COM.REGPAD_.ToString()].Rows) {
													// Each component gets its own zero-amount entry
													// line, so the totals do not change. The account,
													// side and cost center stay as the parent's line
													// left them.
													DA.REGLON_ += FuncionesComunes.NNInt16(1);
													DA.MONTO_ = 0;
													// The observation uses whatever article
													// StockHelper.Art last loaded in this row, not the
													// component's own code.
													DA.OBSERV_ = this.StockHelper.Art.CODIGO_ + " " + this.StockHelper.Art.DESCRI_;
													if (!DA.Agregar(false, ref TempError)) {
														throw new Exception("Error al Guardar: " + TempError);
													}
													// The counterpart line points to the component's own
													// line. Counterpart entry, rate and other parent
													// fields stay as the parent movement left them.
													COM.REGLON_ = DA.REGLON_;
													COM.CTRREG_ = DA.REGLON_;
													COM.ESHIJO_ = true;
													COM.NOIMPR_ = FuncionesComunes.NNInt16(this.NOImprimeHijos);

													COM.CODART_ = FuncionesComunes.NNString(renglonH["CODIGO"]);
													COM.DESCRI_ = FuncionesComunes.NNString(renglonH["DESCRI"]);
													// Component prices come from PRECIO for purchases
													// and PRECIOV otherwise, converted by the header
													// rate and rounded to six decimals.
													if (this.EsCompras) {
														COM.PREUNI_ = FuncionesComunes.NNDecimal(renglonH["PRECIO"]);

													} else {
														COM.PREUNI_ = FuncionesComunes.NNDecimal(renglonH["PRECIOV"]);
													}
													COM.PREUNI_ = Math.Round(COM.PREUNI_ * this.Cab.TASA_, 6);
													COM.CANTID_ = FuncionesComunes.NNDecimal(renglonH["CANTIDAD"]);
													// With SignoHijosOpuesto, component quantities are
													// saved negated. For example, 2 becomes -2.
													if (this.SignoHijosOpuesto) {
														COM.CANTID_ *= -1;
													}
													if (!COM.Agregar(false, ref TempError)) {
														throw new Exception("error al guardar el articulo: " + COM.CODART_ + " - " + TempError);
													}
												}
											} else {
												// CUENTAXART names a second article whose account
												// takes the split-off CANTIDAD amount. The extra
												// line is written only when the code is non-empty,
												// the article validates and CANTIDAD is not zero.
												StockHelper.Art.CODIGO_ = FuncionesComunes.NNString(renglon["CUENTAXART"]);
												if (StockHelper.Art.CODIGO_ != "" && StockHelper.Art.Validar() && CantidadFacturada != 0) {
													string DetCtaStr = GetArtCta(StockHelper.Art.CODIGO_);
													// The article's account must be imputable even when
													// CBDev 99 later replaces it with the rule's
													// account.
													if (!Esimputable(DetCtaStr)) {
														throw new Exception("La cuenta NO es imputable para generar el asiento por el articulo");
													}
													DA.REGLON_ += FuncionesComunes.NNInt16(1);
													DA.CUENTA_ = (FuncionesComunes.NNInt16(dr["CBDev"]) == 99 ? FuncionesComunes.NNString(dr["Cuenta"]) : DetCtaStr).ToString();
													DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
													// Continuing the earlier example: 100 * 1 * 0.9 * 1
													// = 90. Unlike the main article line, the rounding
													// difference is never added here.
													DA.MONTO_ = Math.Round(CantidadFacturada * FuncionesComunes.NNDecimal(renglon["CAMBIO"]) * (1 - (DtoNCDebito / 100)) * this.Cab.TASA_, 4);
													DA.OBSERV_ = this.Asi.CONCEP_ + " " + StockHelper.Art.CODIGO_ + " " + StockHelper.Art.DESCRI_;
													//Modificado para que tome el centro de costo guardado en el detalle
													DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(renglon["CEN_COS"]) : this.CentroDeCostoGral);
													if (DA.CENCOS_ == 0) {
														DA.CENCOS_ = FuncionesComunes.NNInt16(dr["CEN_COS"]);
													}
													DA.TASA_ = this.Cab.TASA_;
													if (DA.MONTO_ < 0) {
														DA.MONTO_ = Math.Abs(DA.MONTO_);
														DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
													}
													if (DA.TIPO_ == "D") {
														TotalDebe += DA.MONTO_;
													} else {
														TotalHaber += DA.MONTO_;
													}
													if (!DA.Agregar(false, ref TempError)) {
														throw new Exception("Error al Guardar: " + TempError);
													}
													COM.SetProperty(renglon);
													// The second movement carries the split-off amount
													// as its unit price, converted by the header rate.
													// Commission and extra value are cleared, and its
													// no-print flag takes the row's PRECIO_CONTABLE
													// value.
													COM.PREUNI_ = CantidadFacturada * Cab.TASA_;
													COM.COMISI_ = 0;
													COM.COSREP_ = StockHelper.Art.COSREP_;
													COM.CODART_ = StockHelper.Art.CODIGO_;
													COM.DESCRI_ = StockHelper.Art.DESCRI_;
													COM.ASIENT_ = this.Asi.NUMERO_;
													COM.REGLON_ = DA.REGLON_;
													COM.CTRASI_ = this.Asi.NUMERO_;
													COM.CTRREG_ = DA.REGLON_;
													COM.NOIMPR_ = FuncionesComunes.NNInt16(renglon["PRECIO_CONTABLE"]);
													COM.VALADI_ = 0;
													if (!COM.Agregar(false, ref TempError)) {
														throw new Exception("Error al Guardar: " + TempError);
													}
												}
											}
										}
									}
								} else {
									// Summary net line. For example, NETO1 500, NETO2 200, NOGRAB
									// 100 and TASA 1 post one line of 800, plus any pending
									// rounding difference.
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.MONTO_ = (this.Cab.NETO1_ + this.Cab.NETO2_ + this.Cab.NOGRAB_) * this.Cab.TASA_;
									DA.OBSERV_ = this.Cab.OBSERV_;
									//Modificado para que tome el centro de costo guardado en el detalle
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.TASA_ = this.Cab.TASA_;
									//Se agrega el tema de la redondeada del comprobabnte
									if (difRedo != 0) {
										DA.MONTO_ += difRedo;
										difRedo = 0;
									}
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									// This overload returns only true or false, so the message
									// carries no detail from the save.
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular");
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.Proveedores: {
							// Supplier lines apply to purchases or payments, and only when the
							// voucher comes from voucher loading or FORPAG_ is not 1.
							if ((this.EsDeCargaComprobantes || this.Cab.FORPAG_ != 1) && (this.EsCompras || this.EsPagos)) {
								if (this.EsDeCargaComprobantes && FuncionesComunes.ValidarDataTable(DtCuentasCon())) {
									// With loaded accounts, each row posts its own account, amount
									// and rate. The amount is saved unrounded.
									foreach (DataRow drCuentas in DtCuentasCon().Rows) {
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										DA.CUENTA_ = FuncionesComunes.NNString(drCuentas["CUENTA"]);
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										DA.MONTO_ = FuncionesComunes.NNDecimal(drCuentas["IMPORTE"]);
										DA.OBSERV_ = FuncionesComunes.NNString(drCuentas["RECPAG"]) + ";" + this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(drCuentas["CEN_COS"]) : this.CentroDeCostoGral);
										DA.TASA_ = FuncionesComunes.NNDecimal(drCuentas["AS_TASA"]);
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar acumulado");
										}
										// A row whose MONEDA is not 1 adds an exchange-difference
										// line. For example, AS_TASA 1.05 and IMPORTE 200 give
										// 1.05 * 200 - 200 = 10, on the same side as the rule
										// before the sign check.
										if (!(FuncionesComunes.NNInt16(drCuentas["MONEDA"]) == 1)) {
											// The exchange-difference account must be configured,
											// or the method throws before writing the adjustment
											// line.
											if (string.IsNullOrEmpty(this.CtaXDifCambio)) {
												throw new Exception("La configuración de retenciones está incorrecta, debe tener configurada la cuenta para (Diferencia de Cambio) en las variables del sistema (avanzado)");
											}
											DA.REGLON_ += FuncionesComunes.NNInt16(1);
											DA.CUENTA_ = this.CtaXDifCambio;
											DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
											DA.MONTO_ = Math.Round((FuncionesComunes.NNDecimal(drCuentas["AS_TASA"]) * FuncionesComunes.NNDecimal(drCuentas["IMPORTE"])) - FuncionesComunes.NNDecimal(drCuentas["IMPORTE"]),
												4);
											// The adjustment line's observation is prefixed to the
											// observation of the line just saved.
											DA.OBSERV_ = "Ajuste por diferencia de cambio;" + DA.OBSERV_;
											//Modificado para que tome el centro de costo guardado en el detalle
											DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
											DA.TASA_ = FuncionesComunes.NNDecimal(drCuentas["AS_TASA"]);
											if (DA.MONTO_ < 0) {
												DA.MONTO_ = Math.Abs(DA.MONTO_);
												DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
											}
											if (DA.TIPO_ == "D") {
												TotalDebe += DA.MONTO_;
											} else {
												TotalHaber += DA.MONTO_;
											}
											if (!DA.Agregar()) {
												throw new Exception("Error en el Guardar acumulado");
											}
										}
									}
								} else {
									// The single-total line needs an imputable account. It tries
									// the rule's account first, then Cta.CUENTA_, and otherwise
									// throws.
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									string TempCta = "";
									if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
										TempCta = FuncionesComunes.NNString(dr["Cuenta"]);
									} else {
										if (this.Esimputable(Cta.CUENTA_)) {
											TempCta = Cta.CUENTA_;
										} else {
											throw new Exception("La cuenta configurada en tipos comprobante y detalle tipos comprobante es incorrecta");
										}
									}
									DA.CUENTA_ = TempCta;
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									// The whole voucher total, rounded to four decimals, is posted
									// at the header rate.
									DA.MONTO_ = Math.Round(this.Cab.TOTAL_, 4);
									DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									//Modificado para que tome el centro de costo guardado en el detalle
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.TASA_ = this.Cab.TASA_;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular");
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.Clientes: {
							// Customer lines from loaded accounts apply only to collections and
							// follow the same per-row and exchange-difference rules as suppliers.
							if (this.EsDeCargaComprobantes && FuncionesComunes.ValidarDataTable(DtCuentasCon()) && this.EsCobros) {
								foreach (DataRow drCuentas in DtCuentasCon().Rows) {
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = FuncionesComunes.NNString(drCuentas["CUENTA"]);
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.MONTO_ = FuncionesComunes.NNDecimal(drCuentas["IMPORTE"]);
									DA.OBSERV_ = FuncionesComunes.NNString(drCuentas["RECPAG"]) + ";" + this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									//Modificado para que tome el centro de costo guardado en el detalle
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(drCuentas["CEN_COS"]) : this.CentroDeCostoGral);
									DA.TASA_ = FuncionesComunes.NNDecimal(drCuentas["AS_TASA"]);
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar acumulado");
									}
									if (!(FuncionesComunes.NNInt16(drCuentas["MONEDA"]) == 1)) {
										if (string.IsNullOrEmpty(this.CtaXDifCambio)) {
											throw new Exception("La configuración de retenciones está incorrecta, debe tener configurada la cuenta para (Diferencia de Cambio) en las variables del sistema (avanzado)");
										}
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										DA.CUENTA_ = this.CtaXDifCambio;
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										DA.MONTO_ = Math.Round((FuncionesComunes.NNDecimal(drCuentas["AS_TASA"]) * FuncionesComunes.NNDecimal(drCuentas["IMPORTE"])) - FuncionesComunes.NNDecimal(drCuentas["IMPORTE"]),
											4);
										DA.OBSERV_ = "Ajuste por diferencia de cambio;" + DA.OBSERV_;
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
										DA.TASA_ = FuncionesComunes.NNDecimal(drCuentas["AS_TASA"]);
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar acumulado");
										}
									}
								}
							} else {
								//Cabe aclarar que no genera el asiento directamente del total:
								//porque el cliente puede realizar un pago desde las variables y consumir una seña
								if (this.Cab.FORPAG_ != 1 && (this.EsVentas || this.EsCobros)) {
									// The customer total line is written for sales or collections
									// when FORPAG_ is not 1, with the same account fallback chain
									// as suppliers.
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									string TempCta = "";
									if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
										TempCta = FuncionesComunes.NNString(dr["Cuenta"]);
									} else {
										if (this.Esimputable(Cta.CUENTA_)) {
											TempCta = Cta.CUENTA_;
										} else {
											throw new Exception("La cuenta configurada en tipos comprobante y detalle tipos comprobante es incorrecta");
										}
									}
									DA.CUENTA_ = TempCta;
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.MONTO_ = Math.Round(this.Cab.TOTAL_, 4);
									DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									//Modificado para que tome el centro de costo guardado en el detalle
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.TASA_ = this.Cab.TASA_;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular");
									}
								}
							}
							break;
						}
					//Efectivo
					case (int)FuncionesComunes.EImputaciones.Efectivo: {
							// After simplifying the flags, cash posts when EFECTI_ is nonzero and
							// one more test holds. That test passes for collections, for payments,
							// or for sales or purchases with FORPAG_ equal to 1.
							if (this.Cab.EFECTI_ != 0 && (!((!this.EsVentas & !this.EsCompras | this.Cab.FORPAG_ != 1) & !this.EsCobros) | this.EsPagos)) {
								if (FuncionesComunes.ValidarDataTable(DtEfe())) {
									// Only cash rows marked EG='S' are posted. Each keeps its own
									// CAMBIO as the line rate.
									foreach (DataRow drEgresos in DtEfe().Select("EG='S'")) {
										if (EN.Worker != null && EN.Worker.CancellationPending) {
											throw new Exception("event_Cancelado");
										}
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										// An imputable rule account overrides every row's account.
										// Otherwise each cash row's CUENTA is used.
										DA.CUENTA_ = this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])) ? FuncionesComunes.NNString(dr["Cuenta"]) : FuncionesComunes.NNString(drEgresos["CUENTA"]).ToString();
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drEgresos["IMPORTE"]), 4);
										DA.OBSERV_ = this.Asi.CONCEP_;
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
										DA.TASA_ = FuncionesComunes.NNDecimal(drEgresos["CAMBIO"]);
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										// In cash, the rounding difference is consumed only for
										// collections or payments. It is added after the sign
										// check, so it adjusts the already positive amount.
										if ((this.EsCobros || this.EsPagos) && difRedo != 0) {
											DA.MONTO_ += difRedo;
											difRedo = 0;
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar: Acumular");
										}
										// A cash row whose MONEDA is not 1 gets an
										// exchange-difference line computed as CAMBIO * IMPORTE -
										// IMPORTE. For example, 2 * 50 - 50 gives 50.
										if (!(FuncionesComunes.NNInt16(drEgresos["MONEDA"]) == 1)) {
											if (string.IsNullOrEmpty(this.CtaXDifCambio)) {
												throw new Exception("La configuración de retenciones está incorrecta, debe tener configurada la cuenta para (Diferencia de Cambio) en las variables del sistema (avanzado)");
											}
											DA.REGLON_ += FuncionesComunes.NNInt16(1);
											DA.CUENTA_ = this.CtaXDifCambio;
											DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
											DA.MONTO_ = Math.Round((FuncionesComunes.NNDecimal(drEgresos["CAMBIO"]) * FuncionesComunes.NNDecimal(drEgresos["IMPORTE"]))
												- FuncionesComunes.NNDecimal(drEgresos["IMPORTE"]), 4);
											DA.OBSERV_ = "Ajuste por diferencia de cambio" + DA.OBSERV_;
											//Modificado para que tome el centro de costo guardado en el detalle
											DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
											DA.TASA_ = FuncionesComunes.NNDecimal(drEgresos["CAMBIO"]);
											if (DA.MONTO_ < 0) {
												DA.MONTO_ = Math.Abs(DA.MONTO_);
												DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
											}
											if (DA.TIPO_ == "D") {
												TotalDebe += DA.MONTO_;
											} else {
												TotalHaber += DA.MONTO_;
											}
											if (!DA.Agregar()) {
												throw new Exception("Error en el Guardar: Acumular");
											}
										}
									}
								}
							}
							break;
						}
					//Tarj2 Pos
					case (int)FuncionesComunes.EImputaciones.Tarjetas: {
							// Cards post only with coupon rows and a nonzero TARCRE_ plus TARDEB_.
							// The voucher must also be a collection or payment, or a sale with
							// FORPAG_ equal to 1.
							if (FuncionesComunes.ValidarDataTable(DtCup()) && this.Cab.TARCRE_ + this.Cab.TARDEB_ != 0 && (this.EsCobros | this.EsPagos || this.EsVentas && this.Cab.FORPAG_ == 1)) {
								foreach (DataRow drTarjetas in this.DtCup().Rows) {
									if (EN.Worker != null && EN.Worker.CancellationPending) {
										throw new Exception("event_Cancelado");
									}
									// In payments, only rows flagged CRE are posted, while
									// collections and sales post every coupon row.
									if (this.EsCobros | this.EsVentas | FuncionesComunes.NNBoolean(drTarjetas["CRE"])) {
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										DA.CUENTA_ = this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])) ? FuncionesComunes.NNString(dr["Cuenta"]) : FuncionesComunes.NNString(drTarjetas["PLADES"]).ToString();
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drTarjetas["IMPORTE"]), 4);
										DA.OBSERV_ = this.Asi.CONCEP_ + " Tarjeta Nro: " + FuncionesComunes.NNString(drTarjetas["NUMTAR"]);
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
										// Card lines are always saved at rate 1, whatever the
										// header rate.
										DA.TASA_ = 1;
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar: Acumular tarjetas");
										}
										MOVCUPONES MCup = new MOVCUPONES(EN);
										//Cupones del 2 al 5 solo traen los datos de la tarjeta por lo 
										//que hay que insertarlos al guardar el asiento
										if (this.EsCobros | this.EsVentas) {
											// For collections and sales, a new coupon is saved
											// from the row's card data. Its movement state is
											// Recibida and it references whatever NUMINT_ the
											// coupon holds after Agregar.
											CUPONES Cup = new CUPONES(EN) { NUMINT_ = 0, NUMTAR_ = FuncionesComunes.NNString(drTarjetas["NUMTAR"]), AUTORI_ = FuncionesComunes.NNString(drTarjetas["AUTORI"]), TARJET_ = FuncionesComunes.NNInt16(drTarjetas["CODTAR"]), TITULA_ = FuncionesComunes.NNString(drTarjetas["TITULA"]), TELEFO_ = FuncionesComunes.NNString(drTarjetas["TELEFO"]), TIPO_ = FuncionesComunes.NNInt16(drTarjetas["TIPO"]), MONTO_ = FuncionesComunes.NNDecimal(drTarjetas["IMPORTE"]) };
											// Blank card or authorization numbers are replaced by
											// the configured defaults before saving.
											if (Cup.NUMTAR_ == "") {
												Cup.NUMTAR_ = this.DefaultNroCupon;
											}
											if (Cup.AUTORI_ == "") {
												Cup.AUTORI_ = this.DefaultNroAutoriCupon;
											}
											if (!Cup.Agregar()) {
												throw new Exception("Error al relacionar el Nro de tarjeta " + Cup.TITULA_.Trim() + " con la compra en cuestion importe:" + Cup.MONTO_.ToString());
											}
											MCup.NUMINT_ = Cup.NUMINT_;
											MCup.ESTADO_ = FuncionesComunes.NNInt16(FuncionesComunes.EstadosTarjeta.Recibida);
										} else {
											// In payments no coupon is created. The movement
											// references the row's CODTAR directly and gets state
											// Entregada.
											MCup.NUMINT_ = FuncionesComunes.NNInt32(drTarjetas["CODTAR"]);
											MCup.ESTADO_ = FuncionesComunes.NNInt16(FuncionesComunes.EstadosTarjeta.Entregada);
										}
										// The coupon movement is tied to the entry line just
										// saved, the cash turn and the header date.
										MCup.ASIENT_ = this.Asi.NUMERO_;
										MCup.REGLON_ = DA.REGLON_;
										MCup.CAJA_ = this.TurnoCaja;
										MCup.FECHA_ = this.Cab.FECHA_;
										if (!MCup.Agregar()) {
											throw new Exception("Error al realizar el movimiento");
										}
									}
								}
							}
							break;
						}
					//Impuestos Sellados cuenta unica
					case (int)FuncionesComunes.EImputaciones.Iva1:
					case (int)FuncionesComunes.EImputaciones.Iva2: {
							// Tax lines post when Com.TIPO_ is 1, when the rule's account is
							// imputable and LIBIVA_ is not 3, when AceptaDtosConIVA is set, or
							// when Com.TIPO_ is 2.
							if (!((!this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])) | this.Com.LIBIVA_ == 3) && (!this.AceptaDtosConIVA & this.Com.TIPO_ != 2)) || this.Com.TIPO_ == 1) {
								//Modificado el 25/09/18 para que agregue impuestos a pesar de no tener tarjetas
								if (!(this.Cab.IVA1_ + this.Cab.IVA2_ == 0)) {
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									DA.MONTO_ = Math.Round(this.Cab.IVA1_ + this.Cab.IVA2_, 4);
									DA.TASA_ = this.Cab.TASA_;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular efectivo");
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.RetDgr: {
							//Modificado 25/09/18 para que se procesen campos aunque no haya efectivos
							if (this.Cab.RETDGR_ != 0) {
								//cuenta unica
								if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									DA.MONTO_ = Math.Round(this.Cab.RETDGR_, 4);
									DA.TASA_ = this.Cab.TASA_;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular efectivo");
									}
								} else {
									//cta dif 
									if (FuncionesComunes.ValidarDataTable(DtPer())) {
										// Only perception rows marked EG='S' are posted. Each one
										// uses its own account and is converted by the header
										// rate, so 100 at rate 2 posts 200.
										foreach (DataRow drPer in DtPer().Select("EG='S'")) {
											DA.REGLON_ += FuncionesComunes.NNInt16(1);
											DA.CUENTA_ = FuncionesComunes.NNString(drPer["CUENTA"]);
											DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
											DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
											DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
											DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drPer["IMPORTE"]) * this.Cab.TASA_, 4);
											DA.TASA_ = this.Cab.TASA_;
											if (DA.MONTO_ < 0) {
												DA.MONTO_ = Math.Abs(DA.MONTO_);
												DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
											}
											if (DA.TIPO_ == "D") {
												TotalDebe += DA.MONTO_;
											} else {
												TotalHaber += DA.MONTO_;
											}
											if (!DA.Agregar()) {
												throw new Exception("Error en el Guardar: Acumular efectivo" + FuncionesComunes.NNString(drPer["NOMBRE"]));
											}
										}
									}
									//Los impuestos los tomamos como importes aparte de la solapa de impuestos
									if (FuncionesComunes.ValidarDataTable(DtDetImp(0)) && this.EsVentas) {
										IMPUESTOS IMP = new IMPUESTOS(EN);
										// Tax tab rows with a zero amount are skipped. Only taxes
										// whose IMPUESTOS record validates with TIPO_ 2 are posted
										// here, using that tax's account and name.
										foreach (DataRow drImpuesto in DtDetImp(0).Rows) {
											if (FuncionesComunes.NNDecimal(drImpuesto["IMPORTE"]) != 0) {
												IMP.NUMERO_ = FuncionesComunes.NNInt32(drImpuesto["TIPIMP"]);
												if (IMP.Validar() && IMP.TIPO_ == 2) {
													DA.REGLON_ += FuncionesComunes.NNInt16(1);
													DA.CUENTA_ = IMP.CUENTA_;
													DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
													DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
													DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + IMP.NOMBRE_;
													DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drImpuesto["IMPORTE"]) * this.Cab.TASA_, 4);
													DA.TASA_ = this.Cab.TASA_;
													if (DA.MONTO_ < 0) {
														DA.MONTO_ = Math.Abs(DA.MONTO_);
														DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
													}
													if (DA.TIPO_ == "D") {
														TotalDebe += DA.MONTO_;
													} else {
														TotalHaber += DA.MONTO_;
													}
													if (!DA.Agregar()) {
														throw new Exception("Error en el Guardar: Acumular efectivo" + IMP.NOMBRE_);
													}
												}
											}
										}
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.RetIva: {
							if (this.Cab.RETIVA_ != 0) {
								// Retained IVA posts one line only when RETIVA_ is nonzero and the
								// rule's account is imputable. Otherwise nothing is written for
								// this rule.
								if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									DA.MONTO_ = Math.Round(this.Cab.RETIVA_, 4);
									DA.TASA_ = this.Cab.TASA_;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular retencion");
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.RetGanancias: {
							if (this.Cab.RETGAN_ != 0) {
								// Retained income tax follows the same single-line rule. Its
								// fallback, for sales only, posts tax tab rows whose type
								// validates as 3.
								if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
									DA.MONTO_ = Math.Round(this.Cab.RETGAN_, 4);
									DA.TASA_ = this.Cab.TASA_;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular retencion");
									}
								} else {
									if (FuncionesComunes.ValidarDataTable(DtDetImp(0)) && this.EsVentas) {
										IMPUESTOS IMP = new IMPUESTOS(EN);
										foreach (DataRow drImpuesto in DtDetImp(0).Rows) {
											if (FuncionesComunes.NNDecimal(drImpuesto["IMPORTE"]) != 0) {
												IMP.NUMERO_ = FuncionesComunes.NNInt32(drImpuesto["TIPIMP"]);
												if (IMP.Validar() && IMP.TIPO_ == 3) {
													DA.REGLON_ += FuncionesComunes.NNInt16(1);
													DA.CUENTA_ = IMP.CUENTA_;
													DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
													DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
													DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + IMP.NOMBRE_;
													DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drImpuesto["IMPORTE"]) * this.Cab.TASA_, 4);
													DA.TASA_ = this.Cab.TASA_;
													if (DA.MONTO_ < 0) {
														DA.MONTO_ = Math.Abs(DA.MONTO_);
														DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
													}
													if (DA.TIPO_ == "D") {
														TotalDebe += DA.MONTO_;
													} else {
														TotalHaber += DA.MONTO_;
													}
													if (!DA.Agregar()) {
														throw new Exception("Error en el Guardar: Acumular efectivo" + IMP.NOMBRE_);
													}
												}
											}
										}
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.ImpuestosInternos: {
							// Internal taxes need both a nonzero IMPINT_ and an imputable rule
							// account, and then post one rounded line.
							if (this.Cab.IMPINT_ != 0 & (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])))) {
								DA.REGLON_ += FuncionesComunes.NNInt16(1);
								DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
								DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
								//Modificado para que tome el centro de costo guardado en el detalle
								DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
								DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
								DA.MONTO_ = Math.Round(this.Cab.IMPINT_, 4);
								DA.TASA_ = this.Cab.TASA_;
								if (DA.MONTO_ < 0) {
									DA.MONTO_ = Math.Abs(DA.MONTO_);
									DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
								}
								if (DA.TIPO_ == "D") {
									TotalDebe += DA.MONTO_;
								} else {
									TotalHaber += DA.MONTO_;
								}
								if (!DA.Agregar()) {
									throw new Exception("Error al guardar");
								}
							}
							break;
						}
					//transferencias
					case (int)FuncionesComunes.EImputaciones.Transferencias: {
							//Va a cobrar Tambien ya que la transferencia implica que se pasa el dinero a un deposito ya sea en 
							//Efectivo o en cuenta bancaria
							if ((this.EsPagos | this.EsCobros | this.EsVentas) && FuncionesComunes.ValidarDataTable(DtTran()) && this.Cab.TRANFE_ != 0) {
								// One line, an optional exchange-difference line and a bank
								// movement are written per transfer row. This needs payments,
								// collections or sales, transfer rows and a nonzero TRANFE_.
								foreach (DataRow drTransferencias in this.DtTran().Rows) {
									if (EN.Worker != null && EN.Worker.CancellationPending) {
										throw new Exception("event_Cancelado");
									}
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])) ? FuncionesComunes.NNString(dr["Cuenta"]) : FuncionesComunes.NNString(drTransferencias["CUENTA"]).ToString();
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drTransferencias["IMPORTE"]), 4);
									DA.OBSERV_ = this.Asi.CONCEP_ + ";" + FuncionesComunes.NNString(drTransferencias["DETALLE"]);
									//Modificado para que tome el centro de costo guardado en el detalle
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									DA.TASA_ = FuncionesComunes.NNDecimal(drTransferencias["CAMBIO"]);
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									//Se agrega el tema de la redondeada del comprobabnte
									if (difRedo != 0) {
										DA.MONTO_ += difRedo;
										difRedo = 0;
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular transf");
									}
									if (!(FuncionesComunes.NNInt16(drTransferencias["MONEDA"]) == 1)) {
										if (string.IsNullOrEmpty(this.CtaXDifCambio)) {
											throw new Exception("La configuración de retenciones está incorrecta, debe tener configurada la cuenta para (Diferencia de Cambio) en las variables del sistema (avanzado)");
										}
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										DA.CUENTA_ = this.CtaXDifCambio;
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										DA.MONTO_ = Math.Round((FuncionesComunes.NNDecimal(drTransferencias["CAMBIO"]) * FuncionesComunes.NNDecimal(drTransferencias["IMPORTE"]))
											- FuncionesComunes.NNDecimal(drTransferencias["IMPORTE"]), 4);
										DA.OBSERV_ = "Ajuste por diferencia de cambio;" + this.Asi.CONCEP_ + ";" + FuncionesComunes.NNString(drTransferencias["DETALLE"]);
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
										DA.TASA_ = FuncionesComunes.NNDecimal(drTransferencias["CAMBIO"]);
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar: Acumular transf");
										}
									}
									// The bank movement points to the transfer's own line, or to
									// its exchange-difference line when one was written, because
									// DA.REGLON_ is read at this point. TIPMOV_ is 12 for
									// collections or "+" sales and 11 otherwise.
									MOVBANCOS BANC = new MOVBANCOS(EN) { NUMERO_ = FuncionesComunes.NNInt16(drTransferencias["BCONUM"]), ASIENT_ = DA.NUMERO_, REGLON_ = DA.REGLON_, TIPMOV_ = FuncionesComunes.NNInt16((this.EsCobros | (this.EsVentas && this.Com.SIGNO_ == "+")) ? 12 : 11), FECHA_ = this.Cab.FECHA_, FECVEN_ = FuncionesComunes.NNDate(drTransferencias["FECVEN"]), MONTO_ = FuncionesComunes.NNDecimal(drTransferencias["IMPORTE"]) };
									// The bank observation keeps only the first 15 characters of
									// the trimmed holder name, then adds the displayed voucher
									// number and the transfer detail.
									BANC.OBSERV_ = FuncionesComunes.Left(FuncionesComunes.Trim(this.Cab.TITULA_), 15) + " " + NroComMostrar + " " + FuncionesComunes.NNString(drTransferencias["DETALLE"]).Trim();
									if (!BANC.Agregar()) {
										throw new Exception("Error en el guardar, movimiento de banco");
									}
								}
							}
							// Own cheques in payments post in the same rule as transfers. This
							// needs own-cheque rows and a nonzero CHEQUE_.
							if (this.EsPagos && FuncionesComunes.ValidarDataTable(DtCheP()) && this.Cab.CHEQUE_ != 0) {
								//Trans x pago de cheques
								foreach (DataRow drCheques in DtCheP().Rows) {
									if (EN.Worker != null && EN.Worker.CancellationPending) {
										throw new Exception("event_Cancelado");
									}
									DA.REGLON_ += FuncionesComunes.NNInt16(1);
									DA.CUENTA_ = this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"])) ? FuncionesComunes.NNString(dr["Cuenta"]) : FuncionesComunes.NNString(drCheques["CUENTA"]).ToString();
									DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
									DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drCheques["IMPORTE"]), 4);
									DA.OBSERV_ = this.Asi.CONCEP_ + ";Cheque " + FuncionesComunes.NNString(drCheques["DETALLE"]);
									//Modificado para que tome el centro de costo guardado en el detalle
									DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
									// Each own cheque is posted at rate 1 and may take the pending
									// rounding difference.
									DA.TASA_ = 1;
									if (DA.MONTO_ < 0) {
										DA.MONTO_ = Math.Abs(DA.MONTO_);
										DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
									}
									//Se agrega el tema de la redondeada del comprobabnte
									if (difRedo != 0) {
										DA.MONTO_ += difRedo;
										difRedo = 0;
									}
									if (DA.TIPO_ == "D") {
										TotalDebe += DA.MONTO_;
									} else {
										TotalHaber += DA.MONTO_;
									}
									if (!DA.Agregar()) {
										throw new Exception("Error en el Guardar: Acumular cheques");
									}
									// The cheque is saved first, then its Emitido state movement
									// and a bank movement with TIPMOV_ 10. Both are keyed by the
									// line just posted and carry the cheque number.
									CHEQUESPRO CH = new CHEQUESPRO(EN) { CHEQUE_ = FuncionesComunes.NNInt16(drCheques["BCONUM"]), NUMERO_ = FuncionesComunes.NNInt32(drCheques["NUMERO"]), FECHA_ = this.Cab.FECHA_, FECVEN_ = FuncionesComunes.NNDate(drCheques["FECVEN"]), MONTO_ = FuncionesComunes.NNDecimal(drCheques["IMPORTE"]), TITULA_ = FuncionesComunes.NNString(drCheques["TITULAR"]), NOALAO_ = FuncionesComunes.NNBoolean(drCheques["NAILOR"]) };
									if (!CH.Agregar()) {
										throw new Exception("Error al guardar el cheque");
									}
									//Movimiento de estado del cheque propio
									MOVCHEQUESPRO Mov = new MOVCHEQUESPRO(EN) { CHEQUE_ = CH.CHEQUE_, NUMERO_ = CH.NUMERO_, FECHA_ = this.Cab.FECHA_, ASIENT_ = DA.NUMERO_, REGLON_ = DA.REGLON_, ESTADO_ = FuncionesComunes.NNInt16(FuncionesComunes.EEstadosCheques.Emitido), CAJA_ = this.TurnoCaja };
									if (!Mov.Agregar()) {
										throw new Exception("Error al guardar el movimiento");
									}
									//Transferencia
									MOVBANCOS BANC = new MOVBANCOS(EN) { NUMERO_ = FuncionesComunes.NNInt16(drCheques["BCONUM"]), ASIENT_ = DA.NUMERO_, REGLON_ = DA.REGLON_, TIPMOV_ = 10, FECHA_ = this.Cab.FECHA_, FECVEN_ = FuncionesComunes.NNDate(drCheques["FECVEN"]), MONTO_ = FuncionesComunes.NNDecimal(drCheques["IMPORTE"]), NROCOM_ = CH.NUMERO_.ToString() };
									BANC.OBSERV_ = "Ch. Nro: " + BANC.NROCOM_.Trim() + " " + FuncionesComunes.Left(FuncionesComunes.Trim(this.Cab.TITULA_), 15) + " " + NroComMostrar;
									if (!BANC.Agregar()) {
										throw new Exception("Error al guardar el movimiento de banco");
									}
								}
							}
							break;
						}
					//Cheques de Terceros
					case (int)FuncionesComunes.EImputaciones.ChequesTerceros: {
							// Third-party cheques post when cheque rows exist and CHEQUE_ is
							// nonzero. Collections take every row, while other vouchers take only
							// rows flagged INCLUIR.
							if (FuncionesComunes.ValidarDataTable(DtChe3()) && this.Cab.CHEQUE_ != 0) {
								foreach (DataRow drCheques in DtChe3().Rows) {
									if (EN.Worker != null && EN.Worker.CancellationPending) {
										throw new Exception("event_Cancelado");
									}
									if (this.EsCobros | FuncionesComunes.NNBoolean(drCheques["INCLUIR"])) {
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										// The account is always the rule's, with no imputability
										// fallback, and the rate is fixed at 1.
										DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drCheques["IMPORTE"]), 4);
										DA.OBSERV_ = this.Asi.CONCEP_ + ";Cheque Nro: " + FuncionesComunes.NNInt32(drCheques["NUMERO"]).ToString() + ";" + FuncionesComunes.NNString(drCheques["RETENCION"]);
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
										DA.TASA_ = 1;
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										//Se agrega el tema de la redondeada del comprobabnte
										if (difRedo != 0) {
											DA.MONTO_ += difRedo;
											difRedo = 0;
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar: Acumular CH");
										}
										MOVCHEQUES3 MCH3 = new MOVCHEQUES3(EN);
										//Si es del 1 al 4 no le pasa la tabla cheques por eso lo
										//Inserto y guardo el Nro para tenerlo como referencia en el movimiento
										if (this.EsCobros) {
											// In collections the cheque does not exist yet, so it
											// is saved from the row and its movement starts in
											// cartera under whatever NUMINT_ the cheque holds
											// after Agregar.
											CHEQUES3 Che3 = new CHEQUES3(EN) { NUMINT_ = 0, BANCO_ = FuncionesComunes.NNInt16(drCheques["BANCO"]), FECHA_ = this.Cab.FECHA_, FECVEN_ = FuncionesComunes.NNDate(drCheques["FECVEN"]), NOALAO_ = FuncionesComunes.NNBoolean(drCheques["NAILOR"]), TERCER_ = FuncionesComunes.NNBoolean(drCheques["VACCIO"]), MONEDA_ = FuncionesComunes.NNInt16(drCheques["MONEDA"]), MONTO_ = FuncionesComunes.NNDecimal(drCheques["IMPORTE"]), NUMERO_ = FuncionesComunes.NNInt32(drCheques["NUMERO"]), TITULA_ = FuncionesComunes.NNString(drCheques["TITULAR"]), TASA_ = FuncionesComunes.NNDecimal(drCheques["AS_TASA"]), DOCUME_ = FuncionesComunes.NNBoolean(drCheques["SELECC"]), E_CHEQ_ = FuncionesComunes.NNBoolean(drCheques["DIGITA"]) };
											if (!Che3.Agregar()) {
												throw new Exception("Error al guardar el cheque Nro: " + Che3.NUMERO_.ToString());
											}
											MCH3.NUMINT_ = Che3.NUMINT_;
											MCH3.ESTADO_ = FuncionesComunes.NNInt16(FuncionesComunes.EEstadosCheques.EnCartera);
										} else {
											// Otherwise the cheque already exists, so its IDCHE3
											// is reused and the movement records it as delivered.
											MCH3.NUMINT_ = FuncionesComunes.NNInt32(drCheques["IDCHE3"]);
											MCH3.ESTADO_ = FuncionesComunes.NNInt16(FuncionesComunes.EEstadosCheques.Entregado);
										}
										MCH3.FECHA_ = this.Cab.FECHA_;
										MCH3.ASIENT_ = DA.NUMERO_;
										MCH3.REGLON_ = DA.REGLON_;
										MCH3.CAJA_ = TurnoCaja;
										if (!MCH3.Agregar()) {
											throw new Exception("Error al guardar el movimiento del cheque 3ro");
										}
									}
								}
							}
							break;
						}
					case (int)FuncionesComunes.EImputaciones.Descuentos: {
							// Each discount row with a nonzero amount posts to its own account at
							// rate 1. Zero rows are skipped, so they take no line number.
							if (FuncionesComunes.ValidarDataTable(DtDtos()) && this.Cab.DESCUE_ != 0) {
								foreach (DataRow drDto in DtDtos().Rows) {
									if (EN.Worker != null && EN.Worker.CancellationPending) {
										throw new Exception("event_Cancelado");
									}
									if (FuncionesComunes.NNDecimal(drDto["IMPORTE"]) != 0) {
										DA.REGLON_ += FuncionesComunes.NNInt16(1);
										DA.CUENTA_ = FuncionesComunes.NNString(drDto["CUENTA"]);
										DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
										DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drDto["IMPORTE"]), 4);
										DA.OBSERV_ = this.Asi.CONCEP_;
										//Modificado para que tome el centro de costo guardado en el detalle
										DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
										DA.TASA_ = 1;
										if (DA.MONTO_ < 0) {
											DA.MONTO_ = Math.Abs(DA.MONTO_);
											DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
										}
										//Se agrega el tema de la redondeada del comprobabnte
										if (difRedo != 0) {
											DA.MONTO_ += difRedo;
											difRedo = 0;
										}
										if (DA.TIPO_ == "D") {
											TotalDebe += DA.MONTO_;
										} else {
											TotalHaber += DA.MONTO_;
										}
										if (!DA.Agregar()) {
											throw new Exception("Error en el Guardar: Acumular efectivo");
										}
									}
								}
							}
							break;
						}
					//retenciones y percepciones
					case (int)FuncionesComunes.EImputaciones.RetencionesIIBB:
					case (int)FuncionesComunes.EImputaciones.RetencionesGanancias:
					case (int)FuncionesComunes.EImputaciones.RetencionesIva:
					case (int)FuncionesComunes.EImputaciones.RetencionesSuss:
					case (int)FuncionesComunes.EImputaciones.RetencionesMunicipales:
					case (int)FuncionesComunes.EImputaciones.RetencionesOtras:
					case (int)FuncionesComunes.EImputaciones.PercepcionesIIBB:
					case (int)FuncionesComunes.EImputaciones.PercepcionesGanancias:
					case (int)FuncionesComunes.EImputaciones.PercepcionesIva:
					case (int)FuncionesComunes.EImputaciones.PercepcionesOtras: {
							// Every withholding and perception kind shares this branch. The rule's
							// Imputa value is passed to AutoAsiento so that each voucher code is
							// matched only against rules of the same kind.
							if (FuncionesComunes.ValidarDataTable(DtRetDin())) {
								// One helper voucher object is reused. Its Codigo is set per row
								// from COMPRO before asking for that code's posting rules.
								BEComproCon BEret = new BEComproCon(EN);
								foreach (DataRow drRetencion in this.DtRetDin().Rows) {
									if (EN.Worker != null && EN.Worker.CancellationPending) {
										throw new Exception("event_Cancelado");
									}
									// Rows with a total of zero or less are skipped.
									if (FuncionesComunes.NNDecimal(drRetencion["TOTAL"]) > 0) {
										BEret.Codigo = FuncionesComunes.NNString(drRetencion["COMPRO"]);
										DataTable dtTempRetenciones = BEret.AutoAsiento(FuncionesComunes.NNInt16(dr["Imputa"]), "");
										if (!string.IsNullOrEmpty(BEret.Codigo)) {
											// A line is written only when the code is still set
											// after the query and exactly one rule comes back.
											// Zero or several rules write nothing for that row.
											if (dtTempRetenciones.Rows.Count == 1) {
												DataRow RetenRow = dtTempRetenciones.Rows[0];
												DA.REGLON_ += FuncionesComunes.NNInt16(1);
												//Aca se tomó el tema de tomar la cuenta del banco para el renglon del asiento de la retencion si no la cuenta de la retencion
												if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
													DA.CUENTA_ = FuncionesComunes.NNString(dr["Cuenta"]);
												} else {
													DA.CUENTA_ = FuncionesComunes.NNString(RetenRow["CUENTA"]);
												}
												DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
												DA.MONTO_ = Math.Round(FuncionesComunes.NNDecimal(drRetencion["TOTAL"]), 4);
												DA.OBSERV_ = this.Asi.CONCEP_;
												//Modificado para que tome el centro de costo guardado en el detalle
												DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
												DA.TASA_ = 1;
												if (DA.MONTO_ < 0) {
													DA.MONTO_ = Math.Abs(DA.MONTO_);
													DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
												}
												if (DA.TIPO_ == "D") {
													TotalDebe += DA.MONTO_;
												} else {
													TotalHaber += DA.MONTO_;
												}
												if (!DA.Agregar()) {
													throw new Exception("Error en el Guardar: Acumular efectivo");
												}
												DETRETENCIONES DRET = new DETRETENCIONES(EN);
												DRET.ASIENT_ = DA.NUMERO_;
												DRET.REGLON_ = DA.REGLON_;
												DRET.NUMINT_ = 0;
												DRET.COMPRO_ = FuncionesComunes.NNString(drRetencion["COMPRO"]);
												DRET.DESCRI_ = FuncionesComunes.NNString(drRetencion["NOMBRE"]);
												DRET.TOTAL_ = DA.MONTO_;
												// The observation joins the row's trimmed OBSERV and
												// the line observation, cut to at most 10240
												// characters.
												DRET.OBSERV_ = FuncionesComunes.Left(FuncionesComunes.NNString(drRetencion["OBSERV"]).Trim(' '.ToString().ToCharArray()) + ";" + DA.OBSERV_, 10240);
												// Generated withholding vouchers take the next
												// number from the helper's letter, dated with the
												// header. Otherwise the number and date come from
												// the row.
												if (BEret.EsGenerado) {
													BEret.Letra = BEret.Com.LETRA_;
													BEret.GetProximoNro(1, 0, false);
													DRET.NUMERO_ = BEret.NroComGraba;
													DRET.FECHA_ = this.Cab.FECHA_;
												} else {
													DRET.NUMERO_ = FuncionesComunes.NNString(drRetencion["NUMERO"]);
													DRET.FECHA_ = FuncionesComunes.NNDate(drRetencion["FECHA"]);
												}
												if (!DRET.Agregar()) {
													throw new Exception("Error al guardar la retencion: " + DRET.COMPRO_ + " " + DRET.NUMERO_ + " Importe: " + DRET.TOTAL_.ToString());
												}
												// Detail rows are matched by voucher code in a
												// DataTable filter. Single quotes are doubled so the
												// code parses as a string literal, and a null code
												// matches the empty string.
												DataRow[] detret = this.DtRetDet(0).Select("COMPRO='" + (DRET.COMPRO_ ?? "").Replace("'", "''") + "'");
												DETRETMOV DRetMov = new DETRETMOV(EN);
												foreach (DataRow renglon in detret) {
													DRetMov.NUMINT_ = 0;
													// Each detail row points to the withholding through
													// whatever NUMINT_ DRET holds after its save.
													// NUMINT_ is zeroed before each detail is saved.
													DRetMov.NUMRET_ = DRET.NUMINT_;
													DRetMov.CODIGO_ = FuncionesComunes.NNString(renglon["CODIGO"]);
													DRetMov.ORDEN_ = FuncionesComunes.NNInt16(renglon["ORDEN"]);
													DRetMov.FORMUL_ = FuncionesComunes.NNString(renglon["FORMUL"]);
													DRetMov.TIPO_ = FuncionesComunes.NNInt16(renglon["TIPO"]);
													DRetMov.VALOR_ = FuncionesComunes.NNString(renglon["VALOR"]);
													DRetMov.IMPRIM_ = FuncionesComunes.NNInt16(renglon["IMPRIM"]);
													if (!DRetMov.Agregar()) {
														throw new Exception("Error en el guardado");
													}
												}
											}
										}
									}

								}
							}
							break;
						}
					//Cupones a liquidar
					case (int)FuncionesComunes.EImputaciones.CuponesALiquidar: {
							// Coupon settlement runs only in card-settlement mode with at least
							// one coupon row. It posts one line for the whole voucher total.
							if (this.EnModoLiqTar && DtCupLiq().Rows.Count > 0) {
								DA.REGLON_ += FuncionesComunes.NNInt16(1);
								string TempCta = "";
								if (this.Esimputable(FuncionesComunes.NNString(dr["Cuenta"]))) {
									TempCta = FuncionesComunes.NNString(dr["Cuenta"]);
								} else {
									if (this.Esimputable(Cta.CUENTA_)) {
										TempCta = Cta.CUENTA_;
									} else {
										throw new Exception("La cuenta configurada en tipos comprobante y detalle tipos comprobante es incorrecta");
									}
								}
								DA.CUENTA_ = TempCta;
								DA.TIPO_ = FuncionesComunes.NNString(dr["TipoDebHab"]);
								// The total is posted without rounding and at rate 1.
								DA.MONTO_ = this.Cab.TOTAL_;
								DA.OBSERV_ = this.Cab.COMPRO_ + " " + this.Cab.NROCOM_ + ";" + this.Cab.OBSERV_;
								//Modificado para que tome el centro de costo guardado en el detalle
								DA.CENCOS_ = FuncionesComunes.NNInt16(this.CentroDeCostoGral == 0 ? FuncionesComunes.NNInt16(dr["CEN_COS"]) : this.CentroDeCostoGral);
								DA.TASA_ = 1;
								if (DA.MONTO_ < 0) {
									DA.MONTO_ = Math.Abs(DA.MONTO_);
									DA.TIPO_ = (DA.TIPO_ == "D" ? "H" : "D").ToString();
								}
								if (DA.TIPO_ == "D") {
									TotalDebe += DA.MONTO_;
								} else {
									TotalHaber += DA.MONTO_;
								}
								if (!DA.Agregar(false, ref TempError)) {
									throw new Exception("Error en el Guardar: Acumular liquidacion " + TempError);
								}
								MOVCUPONES MCup = new MOVCUPONES(EN);
								// Every coupon is marked Liquidada against the same entry line,
								// dated with the entry date. A failed save throws with the reason
								// from TempError.
								foreach (DataRow drCupones in this.DtCupLiq().Rows) {
									
									MCup.NUMINT_ = FuncionesComunes.NNInt32(drCupones["NUMINT"]);
									MCup.ASIENT_ = DA.NUMERO_;
									MCup.REGLON_ = DA.REGLON_;
									MCup.ESTADO_ = FuncionesComunes.NNInt16(FuncionesComunes.EstadosTarjeta.Liquidada);
									MCup.FECHA_ = Asi.FECHA_;
									MCup.CAJA_ = this.TurnoCaja;
									if (!MCup.Agregar(false, ref TempError)) {
										throw new Exception("Error en guardar el movimiento cupon" + TempError);
									}
								}
							}
							break;
						}
					}
				}

				// Dif is positive when debits exceed credits.
				decimal Dif = TotalDebe - TotalHaber;
				//Si tiene algo que modificar debe estar en 0.09
				if (Math.Abs(Dif) > 0 & Math.Abs(Dif) <= FuncionesComunes.NNDecimal(0.09)) {
					// Example: debits 100.05, credits 100.00, Dif 0.05. If the last line is "H",
					// it grows by 0.05 and the credit total does too. If it is "D", it shrinks by
					// 0.05 and the debit total does too. Either way both totals end at 100.05.
					if (DA.TIPO_ == "H") {
						DA.MONTO_ += Dif;
					} else {
						DA.MONTO_ -= Dif;
					}
					// This rewrites the line DA still holds, which is the last one saved by any
					// branch, so its stored amount matches the adjusted totals.
					DA.Modificar();
					if (DA.TIPO_ == "D") {
						TotalDebe -= Dif;
					} else {
						TotalHaber += Dif;
					}
				}
				// Both totals are rounded to two decimals before comparing, so differences below
				// half a cent do not count as unbalanced.
				TotalDebe = Math.Round(TotalDebe, 2);
				TotalHaber = Math.Round(TotalHaber, 2);
				if (TotalDebe != TotalHaber) {
					throw new Exception("El comprobante no es balanceado, con el debe: " + TotalDebe.ToString() + " y el haber: " + TotalHaber.ToString());
				}
			} else {
				// No configuration rules were found for this voucher.
				throw new Exception("No existen cuentas 'Varios' para generar el asiento");
			}
		}
	}

}
