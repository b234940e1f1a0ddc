/*
 * Validation and lookup helpers for the voucher class. ValidarGrabacion runs an ordered chain of
 * pre-save checks and returns false with a message in strErr at the first failure. Along the way
 * it fills defaults into Cab and the detail rows, so calling it changes the voucher.
 * ValidarNroFiscal lines the voucher number up with the fiscal device. The remaining members read
 * balances or build display data through EN.DB, binding parameters just before each query. The two
 * balance readers keep their first result behind the YaDevolviSaldo and YaDevolviSaldoCheques
 * flags.
 */
using Comunes;
using Dapper;
using SylaVel;
using BE_Stock;
using BE_Tesoreria;
using Newtonsoft.Json.Linq;
using SqlKata;
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Runtime.CompilerServices;

namespace BE_Comprobantes
{
	public partial class BEComproCon : BEComprobantes
	{
		/// <summary>
		/// Only fiscal vouchers are checked. strErr is never cleared here, so the caller must pass
		/// it empty; otherwise the method returns false even when the device agrees.
		/// </summary>
		public bool ValidarNroFiscal(ref string strErr)
		{
			if (EsFiscal)
			{
				if (DriverFiscal == null)
				{
					strErr = "No se ha configurado el driver fiscal, estilo: " + Estilo.ToString();
					return false;
				}
				try
				{
					// Removing the handler before adding it leaves exactly one HayErrorFiscal
					// subscription, however many times this method runs.
					DriverFiscal.HayError -= new IFiscal.HayErrorEventHandler(HayErrorFiscal);
					DriverFiscal.HayError += new IFiscal.HayErrorEventHandler(HayErrorFiscal);
					if (DriverFiscal.IniciarConexion())
					{
						int valorFiscal = DriverFiscal.PtoVta();
						if (PtoVta == valorFiscal)
						{
							valorFiscal = DriverFiscal.NumeroActual();
							// The expected number is the device's current number plus one.
							// Example: the device reports 120 and Numero is 118, so Numero becomes
							// 121 and the generator is set to 120. checked makes int.MaxValue
							// throw, and the catch below turns that into the message.
							if (Numero != checked(valorFiscal + 1))
							{
								Numero = checked(valorFiscal + 1);
								string generador = "GEN_" + Tal.NUMERO_.ToString();
								EN.DB.SetGenerator(generador, valorFiscal);
							}
						}
						else
						{
							// A point-of-sale mismatch only sets the message; Numero and the
							// generator stay untouched.
							strErr = "este pc esta configurado incorrectamente el punto de venta debe ser " + valorFiscal.ToString();
						}
					}
					else
					{
						strErr = "no se ha podido conectar con el driver fiscal por el puerto:" + DriverFiscal.Puerto;
					}
				}
				catch (Exception ex)
				{
					// The timeout is recognised by an exact text match on the exception message;
					// any other text is passed through unchanged.
					if (ex.Message == "Excedido el tiempo de espera de la impresora fiscal.")
					{
						strErr = "No se ha recibido respuesta del equipo fiscal, verifique que se encuentre encendido y online.";
					}
					else
					{
						strErr = ex.Message;
					}
				}
				finally
				{
					// The connection is closed even when IniciarConexion failed or an exception
					// was thrown.
					DriverFiscal.FinConexion();
				}
			}
			// The result is decided only by whether any branch wrote a message.
			return string.IsNullOrEmpty(strErr);
		}

		/// <summary>
		/// Returns true when the numeric value of sCod falls in the BLOQLIN range and the code's
		/// own BLOQLIN value is not one of the listed exceptions. Example: NUMER1_=1000,
		/// NUMER2_=1999, TEXTO2_="3,5", sCod "1500" whose CODIGOS.BLOQLIN is 5 gives false; with
		/// BLOQLIN 7 it gives true.
		/// </summary>
		public bool EstaEnRangoBloqueado(string sCod)
		{
			long desde;
			long hasta;
			string extraCod;
			if (EN.PH.Setear("BLOQLIN"))
			{
				desde = FuncionesComunes.NNInt64(EN.PH.NUMER1_);
				hasta = FuncionesComunes.NNInt64(EN.PH.NUMER2_);
				extraCod = EN.PH.TEXTO2_;
			}
			else
			{
				desde = 0L;
				hasta = 0L;
				extraCod = string.Empty;
			}
			// A start value of zero or less, or an end value not above the start, switches the
			// block off. Both ends are inclusive and are compared as doubles via Val.
			if (desde <= 0L || hasta <= desde || !(FuncionesComunes.Val(sCod) >= (double)desde) || !(FuncionesComunes.Val(sCod) <= (double)hasta))
			{
				return false;
			}
			// Only spaces are trimmed. An exception list that holds only spaces skips the lookup,
			// so every code in range counts as blocked.
			if (!string.IsNullOrEmpty(extraCod.Trim(' ')))
			{
				// The parameter is named extraCod, but it carries the article code that is looked
				// up.
				EN.DB.AddParameter("extraCod", sCod);
				int bloqueo = EN.GetNumber("SELECT BLOQLIN FROM CODIGOS WHERE CODIGO=@extraCod");
				string[] excepciones = extraCod.Split(',');
				foreach (string excepcion in excepciones)
				{
					if (bloqueo == FuncionesComunes.NNInt32(excepcion))
					{
						return false;
					}
				}
			}
			return true;
		}

		/// <summary>
		/// Convenience overload that throws the failure message away.
		/// </summary>
		public bool ValidarGrabacion()
		{
			string strErr = string.Empty;
			return ValidarGrabacion(ref strErr);
		}

		/// <summary>
		/// The order of checks matters. Defaults written into Cab and the detail rows are read by
		/// later steps, and any exception ends in false with its message.
		/// </summary>
		public bool ValidarGrabacion(ref string strErr)
		{
			try
			{
				strErr = string.Empty;
                if (string.IsNullOrEmpty(UseCase))
                {
                    UseCase = "Cod." + Codigo;
                }
				// ASIENT_ is reset to 0 on every validation.
				Cab.ASIENT_ = 0;
				if (Cab.UNINEG_ == 0)
				{
					Cab.UNINEG_ = EN.Usuario.UNINEG_;
				}
				if (Cab.COMPRO_ == string.Empty)
				{
					strErr = "No se ha seleccionado el comprobante.";
					return false;
				}
				// A number whose length is not 13 characters is treated as unset, and a new one is
				// fetched.
				if (NroComGraba.Length != 13)
				{
					GetProximoNro(0, 0, false);
				}
				Cta.NUMINT_ = Cab.CTACTE_;
				if (!((Tabla)Cta).Validar())
				{
					strErr = "Cuenta no encontrada.";
					return false;
				}
				// With no titular set, the account itself becomes the titular. A final-consumer
				// voucher keeps whatever name is already in TITULA_.
				if (Cab.NUMTIT_ == 0)
				{
					Cab.NUMTIT_ = Cab.CTACTE_;
					if (!EsConsumidorFinal)
					{
						Cab.TITULA_ = Cta.NOMBRE_;
					}
					Cab.CUIT_ = Cta.CUIT_;
					Tit.NUMINT_ = Cta.NUMINT_;
					((Tabla)Tit).Validar();
				}
				else
				{
					Tit.NUMINT_ = Cab.NUMTIT_;
					if (!((Tabla)Tit).Validar())
					{
						strErr = "Cuenta Titular no encontrada.";
						return false;
					}
					// The typed name survives only for a final consumer whose titular is the same
					// account.
					if (!EsConsumidorFinal || Cab.NUMTIT_ != Cab.CTACTE_)
					{
						Cab.TITULA_ = Tit.NOMBRE_;
					}
					Cab.CUIT_ = Tit.CUIT_;
				}
				// Applies when the VCOMELI entry loads, its TEXTO1_ contains the voucher code as a
				// substring, and MEMO1_ holds SQL. That SQL runs with @codigo and @ctacte, and
				// every detail CODIGO must appear in its CODIGO column.
				if (EN.PH.Setear("VCOMELI") && EN.PH.TEXTO1_ != string.Empty && EN.PH.TEXTO1_.Contains(Cab.COMPRO_) && EN.PH.MEMO1_ != string.Empty)
				{
					EN.AddParameter("codigo", Codigo);
					EN.AddParameter("ctacte", NroCtaCte);
					DataTable ctas = EN.Query(EN.PH.MEMO1_);
					DataTable detalle = DtDet();
					// A null query result skips the whole check rather than rejecting.
					if (ctas != null)
					{
						foreach (DataRow filaDetalle in detalle.Rows)
						{
							string codigoLinea = filaDetalle["CODIGO"].ToString();
							bool valid = false;
							valid = ctas.AsEnumerable().Any((DataRow r) => FuncionesComunes.NNString(r["CODIGO"]) == codigoLinea);
							if (!valid)
							{
								if (EN.PH.TEXTO2_ != string.Empty)
								{
									strErr = EN.PH.TEXTO2_;
								}
								else
								{
									strErr = "La Cuenta " + codigoLinea + " no se encuentra entre las seleccionadas habilitadas.";
								}
								return false;
							}
						}
					}
				}
				// CTACTE_ is swapped for the parent account only after the titular data was taken
				// from the original account.
				if (ConCtaMadreN1 && Cta.NUMER1_ != 0)
				{
					if (!ValidaCtaMadre())
					{
						strErr = "Cuenta Madre " + Cta.NUMER1_.ToString().Trim() + " no encontrada";
						return false;
					}
					Cab.CTACTE_ = Cta.NUMER1_;
				}
				if (EsCompras)
				{
					if (PideNroCAI)
					{
						Cab.NROCAI_ = Cta.NROCAI_;
						Cab.FECCAI_ = Cta.FECCAI_;
						if (Cab.NROCAI_ == string.Empty)
						{
							strErr = "El CAI/CAE/NUMERO ESPECIAL no puede estar en blanco";
							return false;
						}
					}
				}
				// Generated vouchers are exempt from needing a point of sale and number.
				if (!EsGenerado && (PtoVta == 0 || Numero == 0))
				{
					strErr = "Sin referencia de Punto de Venta o Numero Interno.";
					return false;
				}
				if (BloqueaFechaMayor && Cab.FECHA_ > EN.FechaServer())
				{
					strErr = "No se permiten fechas mayores a hoy.";
					return false;
				}
				if (BloqueaFechaMenor && Cab.FECHA_ < EN.FechaServer())
				{
					strErr = "No se permiten fechas menores a hoy.";
					return false;
				}

				// Defaults: payment form 2, due date equal to the voucher date, currency 1, rate
				// 1, price list 1. LISPRE_ must be set before the line loop copies it into rows.
				if (Cab.FORPAG_ == 0)
				{
					Cab.FORPAG_ = 2;
				}
				if (Cab.FECVEN_ == new DateTime())
					Cab.FECVEN_ = Cab.FECHA_;
				if (Cab.MONEDA_ == 0)
				{
					Cab.MONEDA_ = 1;
				}
				if (Cab.TASA_ == 0m)
				{
					Cab.TASA_ = new decimal(1);
				}
				if (Cab.LISPRE_ == 0)
				{
					Cab.LISPRE_ = 1;
				}
				if (EsVentas || EsCompras)
				{
					if ((EsPtoVta || Cab.FORPAG_ == 1) && !CajaAbierta)
					{
						strErr = "La caja esta cerrada el total de este comprobante es de:" + Cab.TOTAL_.ToString();
						return false;
					}
					ARTICULOS articulo = new ARTICULOS(EN);
					TIPOMOV tipoMov = new TIPOMOV(EN);
					DataRow linea = null;
					// Walking from the last row down lets Rows.Remove drop a row without shifting
					// rows not yet visited. With no rows the start index is -1, and the loop does
					// not run.
					int ultimaLinea = checked(DtDet().Rows.Count - 1);
					for (int j = ultimaLinea; j >= 0; j += -1)
					{
						linea = DtDet().Rows[j];
						if (FuncionesComunes.NNDecimal(linea["CANTID"]) == 0m || FuncionesComunes.NNString(linea["CODIGO"]) == string.Empty)
						{
							// Outside safe mode, empty lines are silently dropped; in safe mode
							// they reject the whole voucher.
							if (!EsModoSeguro)
							{
								DtDet().Rows.Remove(linea);
								continue;
							}
							strErr = "Se han encontrado lineas con cantidad 0 o el codigo esta en blanco.";
							return false;
						}
						articulo.CODIGO_ = FuncionesComunes.NNString(linea["CODIGO"]);
						if (!((Tabla)articulo).YaExiste())
						{
							strErr = "Se han encontrado lineas con un codigo que no esta en la tabla de Articulos :" + articulo.CODIGO_;
							return false;
						}
						if (FuncionesComunes.NNString(linea["DESCRI"]) == string.Empty)
						{
							((Tabla)articulo).Validar();
							linea["DESCRI"] = articulo.DESCRI_;
						}
						// Blank description, price list and CAPROD are filled in so later steps
						// and saving see complete rows.
						if (FuncionesComunes.NNInt16(linea["LIPRNR"]) == 0)
						{
							linea["LIPRNR"] = Cab.LISPRE_;
						}
						if (FuncionesComunes.NNInt32(linea["CAPROD"]) == 0)
						{
							linea["CAPROD"] = 1;
						}
						// An empty CTAINT is taken from GetArtCta, and a filled one is kept.
						// Either way the account must pass Esimputable.
						if (FuncionesComunes.NNString(linea["CTAINT"]) == string.Empty)
						{
							string artCta = GetArtCta(articulo.CODIGO_);
							if (Esimputable(artCta))
							{
								linea["CTAINT"] = artCta;
							}
							else
							{
								strErr = "La cuenta contable no es imputable o no es correcta, articulo:" + articulo.CODIGO_;
								return false;
							}
						}
						else if (!Esimputable(FuncionesComunes.NNString(linea["CTAINT"])))
						{
							strErr = "La cuenta contable no es imputable o no es correcta, articulo:" + articulo.CODIGO_;
							return false;
						}
						if (BloqueaLineaEnCero)
						{
							if (FuncionesComunes.NNDecimal(linea["PRECIO"]) == 0m)
							{
								strErr = "Precio en 0 en el codigo: " + articulo.CODIGO_;
								return false;
							}
							// The cost check runs only for sales with BloqueaLineaEnCero and a
							// cost of zero or less, and only for codes in the blocked range.
							if (EsVentas && FuncionesComunes.NNDecimal(linea["COSTO_"]) <= 0m && EstaEnRangoBloqueado(articulo.CODIGO_))
							{
								strErr = "El costo del artículo es " + FuncionesComunes.NNDecimal(linea["COSTO_"]).ToString() + " , y la lista que esta utilizando es la numero " + FuncionesComunes.NNString(linea["LIPRNR"]) + " en artículos/codigo :" + articulo.CODIGO_;
								return false;
							}
						}
						if (ValidaMaximaBonificacion && FuncionesComunes.NNDecimal(linea["DESCUE"]) > FuncionesComunes.NNDecimal(linea["MAXIDESC"]))
						{
							strErr = "Se ha alcanzado la máxima bonificación permitida de: " + FuncionesComunes.NNString(linea["MAXIDESC"]) + " en artículos/codigo :" + articulo.CODIGO_;
							return false;
						}
						// When a negotiation exists and Com.SIGNO_ is "-", the remaining amount is
						// CANTID_ minus CANMOV from the first row. Example: 100 negotiated and 70
						// moved leaves 30, so a line of 40 is rejected. With no negotiation, the
						// line fails when SIGCPR_ is "-" or Negoci does not validate.
						if (EsVentas && FuncionesComunes.NNInt32(linea["COMNMR"]) != 0)
						{
							if (StockHelper.ObtenerNegociacionVigente(0, FuncionesComunes.NNString(linea["CODIGO"])) != null)
							{
								if (Com.SIGNO_ == "-" && StockHelper.Negoci.CANTID_ - FuncionesComunes.NNDecimal(((Tabla)StockHelper.Negoci).dt.Rows[0]["CANMOV"]) < FuncionesComunes.NNDecimal(linea["CANTID"]))
								{
									strErr = "El codigo " + FuncionesComunes.NNString(linea["CODIGO"]) + " pretende descargar " + FuncionesComunes.NNDecimal(linea["CANTID"]).ToString() + " unidades,pero la cantidad negociada para este articulo es de:" + (StockHelper.Negoci.CANTID_ - FuncionesComunes.NNDecimal(((Tabla)StockHelper.Negoci).dt.Rows[0]["CANMOV"])).ToString();
									return false;
								}
							}
							else if (Com.SIGCPR_ == "-" || !((Tabla)StockHelper.Negoci).Validar())
							{
								strErr = "El codigo " + FuncionesComunes.NNString(linea["CODIGO"]) + " no tiene negociación de cantidades vigente";
								return false;
							}
						}
						// A serial number is demanded only when every listed condition holds,
						// including CONNRO 1 and NROLIC 0.
						if (ConNrosSerie && AfectaStock && FuncionesComunes.NNInt16(linea["CONNRO"]) == 1 && FuncionesComunes.NNInt32(linea["NROLIC"]) == 0 && EsVentas && FuncionesComunes.NNInt32(linea["NROSER"]) == 0)
						{
							strErr = "El codigo " + FuncionesComunes.NNString(linea["CODIGO"]) + " esta en blanco en el nro de serie.";
							return false;
						}
						if (Com.LIBIVA_ == 3 && FuncionesComunes.NNDecimal(linea["CAPROD"]) != 0m)
						{
							strErr = "El codigo " + FuncionesComunes.NNString(linea["CODIGO"]) + " no puede ser vendido gravado " + DescriCorta + " ya que en mercado interno esta exento";
							return false;
						}
					}
					if (NoDuplicarArticulos)
					{
						// Duplicates are searched in the dtDet_ field on the CODIGO column. The
						// first repeated code found is reported.
						string duplicado = HayDuplicados(dtDet_, "CODIGO");
						if (!string.IsNullOrEmpty(duplicado))
						{
							strErr = "El Codigo " + duplicado.Trim() + " aparece repetido varias veces.";
							return false;
						}
					}
					if (VerUbicacionXLinea && AfectaStock)
					{
						// An empty string means every stock-moving line's location matches the
						// deposit.
						string stateDesc = EstadoDepositosUbicaciones();
						if (stateDesc != string.Empty)
						{
							strErr = stateDesc;
							Comunes.MyLogger.logger.Error(strErr);
							return false;
						}
					}
					// With an over-invoicing article and comprobante set, each nonzero rate in
					// ALICU1_ and ALICU2_ needs its text and quantity.
					if (!string.IsNullOrEmpty(CodArtSobreFac) && EsVentas && !string.IsNullOrEmpty(CodCOMSobreFac) && Cab.DEDTOT_ != 0m && !ResumirYOcultarArticulos)
					{
						if (Cab.ALICU1_ != 0m && (Cab.TEXTO1_ == string.Empty || Cab.CANTI1_ == 0m))
						{
							strErr = "Es obligatorio informar las descripciones de los articulos generales de sobre facturación " + Cab.ALICU1_.ToString();
							return false;
						}
						if (Cab.ALICU2_ != 0m && (Cab.TEXTO2_ == string.Empty || Cab.CANTI2_ == 0m))
						{
							strErr = "Es obligatorio informar las descripciones de los articulos generales de sobre facturación " + Cab.ALICU2_.ToString();
							return false;
						}
					}
				}
				// Totals are recalculated here, so the line limit, profitability and total checks
				// below use fresh values.
				CalcTot();
				if (LimiteLineas > 0 && CanLineas > LimiteLineas)
				{
					strErr = "Se ha alcanzado la cantidad máxima de lineas permitida por comprobante: " + LimiteLineas;
					return false;
				}
				if (EsVentas && RentabilidadMinima != 0m)
				{
					CalcularRentabilidadGlobal();
					if (Rentabilidad < RentabilidadMinima)
					{
						// The "P" format multiplies by 100, so 0.15 shows as about 15 %.
						strErr = "No se ha alcanzado el mínimo del " + RentabilidadMinima.ToString("P") + " de rentabilidad, verifique precios y costos.";
						return false;
					}
				}
				if (EsPagos || EsCobros)
				{
					if (!CajaAbierta)
					{
						strErr = "La caja esta cerrada el total de este comprobante es de:" + Cab.TOTAL_.ToString();
						return false;
					}
					// Card settlement mode only requires settlement rows. It skips the application
					// and account-line checks, but the coupon, cheque and transfer checks still
					// run.
					if (EnModoLiqTar)
					{
						if (dtCupLiq_ == null || dtCupLiq_.Rows.Count == 0)
						{
							strErr = "Debe informar el detalle de las tarjetas del comprobante a cobrar." + Cab.TOTAL_.ToString();
							return false;
						}
					}
					else
					{
						foreach (DataRow aplicacion in DtApli().Rows)
						{
							// An application whose APLICA differs from the entry's live pending
							// balance was changed by another station. Example: 500 applied while
							// Saldo now returns 300 means rejection.
							if (FuncionesComunes.NNDecimal(aplicacion["IMPORT"]) != 0m && FuncionesComunes.NNDecimal(aplicacion["APLICA"]) != 0m && Saldo(FuncionesComunes.NNInt32(aplicacion["ASIENT"])) != FuncionesComunes.NNDecimal(aplicacion["APLICA"]))
							{
								strErr = "El comprobante propio: " + FuncionesComunes.NNString(aplicacion["COMPRO"]) + " seleccionado se ha modificado en otra estación. Refresque la grilla del comprobante a cobrar y/o pagar";
								return false;
							}
						}
						if (EsDeCargaComprobantes)
						{
							foreach (DataRow cuentaCon in DtCuentasCon().Rows)
							{
								if (!Esimputable(FuncionesComunes.NNString(cuentaCon["CODIGO"])))
								{
									strErr = "La cuenta " + FuncionesComunes.NNString(cuentaCon["CODIGO"]) + " es incorrecta o no es imputable,detalle:" + FuncionesComunes.NNString(cuentaCon["OBSERV"]);
									return false;
								}
								if (FuncionesComunes.NNInt16(cuentaCon["NUMERO"]) == 0)
								{
									strErr = "No se ha especificado el tipo mvto (pago/cobro) de la cuenta " + FuncionesComunes.NNString(cuentaCon["CODIGO"]) + ",detalle:" + FuncionesComunes.NNString(cuentaCon["OBSERV"]);
									return false;
								}
								if (FuncionesComunes.NNDecimal(cuentaCon["IMPORT"]) == 0m)
								{
									strErr = "No se ha especificado el importe de la linea de la cuenta " + FuncionesComunes.NNString(cuentaCon["CODIGO"]) + ",detalle:" + FuncionesComunes.NNString(cuentaCon["OBSERV"]);
									return false;
								}
							}
						}
					}
					foreach (DataRow cupon in DtCup().Rows)
					{
						// For collections, a coupon needs NROCUP, LOTE, CUPON and NROTAR all
						// filled; any one missing fails.
						if (EsCobros && (!(FuncionesComunes.NNInt32(cupon["NROCUP"]) != 0 && FuncionesComunes.NNString(cupon["LOTE"]) != string.Empty && FuncionesComunes.NNString(cupon["CUPON"]) != string.Empty) || FuncionesComunes.NNInt16(cupon["NROTAR"]) == 0))
						{
							strErr = "El Cupon/Lote/Nro ticket o Nro Tarjeta numero " + FuncionesComunes.NNString(cupon["NROCUP"]);
							return false;
						}
					}
					foreach (DataRow chequePropio in DtCheP().Rows)
					{
						if (FuncionesComunes.NNInt32(chequePropio["CARPET"]) == 0 || FuncionesComunes.NNInt32(chequePropio["CHEQUE"]) == 0)
						{
							strErr = "No se ha indicado la carpeta o el cheque de un cheque propio,detalle:" + FuncionesComunes.NNString(chequePropio["OBSERV"]);
							return false;
						}
						// The cheque number must lie within the folder's NROINI to NROFIN range,
						// both ends inclusive. Example: with 1001 to 1050, cheque 1051 fails.
						if (FuncionesComunes.NNInt32(chequePropio["CHEQUE"]) < FuncionesComunes.NNInt32(chequePropio["NROINI"]) || FuncionesComunes.NNInt32(chequePropio["CHEQUE"]) > FuncionesComunes.NNInt32(chequePropio["NROFIN"]))
						{
							strErr = "El rango de cheques de la carpeta va de " + FuncionesComunes.NNInt32(chequePropio["NROINI"]) + " hasta " + FuncionesComunes.NNInt32(chequePropio["NROFIN"]);
							return false;
						}
						if (ExisteChequePro(FuncionesComunes.NNInt32(chequePropio["EMISOR"]), FuncionesComunes.NNInt32(chequePropio["CHEQUE"])))
						{
							strErr = "Ya existe en otra carpeta el cheque " + FuncionesComunes.NNInt32(chequePropio["CHEQUE"]);
							return false;
						}
					}
					foreach (DataRow chequeTercero in DtChe3().Rows)
					{
						if (EsCobros && ((FuncionesComunes.NNInt32(chequeTercero["CUENTA"]) == 0 || FuncionesComunes.NNInt32(chequeTercero["CHEQUE"]) == 0) || FuncionesComunes.NNString(chequeTercero["CUPON"]) == string.Empty))
						{
							strErr = "Completar todos los datos de los cheques de terceros,detalle:" + FuncionesComunes.NNString(chequeTercero["OBSERV"]);
							return false;
						}
						// The cutoff is the voucher date minus 31 days. A VENCI2 32 days earlier
						// fails, while exactly 31 days passes.
						if (EsCobros && FuncionesComunes.NNDate(chequeTercero["VENCI2"]) < Cab.FECHA_.AddDays(-31.0))
						{
							strErr = "El cheque de terceros" + FuncionesComunes.NNString(chequeTercero["OBSERV"]) + " tiene mas de 31 dias de antiguedad desde la fecha del comprobante " + Cab.FECHA_.AddDays(-31.0).ToShortDateString();
							return false;
						}
					}
					foreach (DataRow transferencia in DtTran().Rows)
					{
						if (FuncionesComunes.NNInt32(transferencia["CUENTA"]) == 0)
						{
							strErr = "No se especificado la cuenta de entrada o salida en la transferencia,detalle:" + FuncionesComunes.NNString(transferencia["OBSERV"]);
							return false;
						}
					}
					// Both sides are rounded to 2 decimals first. Any shortfall fails, and
					// vouchers without detail also need an exact match.
					if (Math.Round(Cab.TOTAL_, 2) < Math.Round(Cab.DEDTOT_, 2))
					{
						strErr = "El total de las lineas no coinciden con el total del comprobante(falta seleccionar?),total del comprobante:" + Cab.TOTAL_.ToString();
						return false;
					}
					if (EsSinDetalle && Math.Round(Cab.TOTAL_, 2) != Math.Round(Cab.DEDTOT_, 2))
					{
						strErr = "El total de las lineas no coinciden con el total del comprobante(falta seleccionar?). total lineas:" + Cab.DEDTOT_.ToString();
						return false;
					}
					// One COMPROBANTES instance is reused for both the surcharge and the discount
					// lookups.
					COMPROBANTES comprobante = new COMPROBANTES(EN);
					if (!string.IsNullOrEmpty(ComproRecargo))
					{
						comprobante.CODIGO_ = ComproRecargo;
						if (!((Tabla)comprobante).Validar())
						{
							strErr = "No se puede obtener el comprobante de recargo, revise el modulo de tesoreria: " + ComproRecargo;
							return false;
						}
					}
					if (!string.IsNullOrEmpty(ComproDescuento))
					{
						comprobante.CODIGO_ = ComproDescuento;
						if (!((Tabla)comprobante).Validar())
						{
							strErr = "No se puede obtener el comprobante de descuento, revise el modulo de tesoreria: " + ComproDescuento;
							return false;
						}
					}
					// Text containing this marker in OBSERV_ allows a negative amount; the same
					// marker is tested again below for the total.
					if (Cab.DEDTOT_ < 0m && !Cab.OBSERV_.Contains("AUTOGENERADO DE N.C.Z. PREVIA RETENCION NO GENERADA."))
					{
						strErr = "No se puede hacer un comprobante menor a cero.";
						return false;
					}
				}
				if (Cab.TOTAL_ < 0m && !Cab.OBSERV_.Contains("AUTOGENERADO DE N.C.Z. PREVIA RETENCION NO GENERADA."))
				{
					strErr = "No se puede hacer un comprobante menor a cero:" + Cab.TOTAL_.ToString();
					return false;
				}
				// A zero total is accepted only with AceptaMontoCero or HayCancelacion.
				if (Cab.TOTAL_ == 0m && !AceptaMontoCero && !HayCancelacion)
				{
					strErr = "El comprobante esta en 0, no tiene sentido guardarlo.";
					return false;
				}
				// A MontoLimite of zero or less switches the ceiling off.
				if (MontoLimite > 0m && Cab.TOTAL_ > MontoLimite)
				{
					strErr = "El comprobante supera el monto máximo de : " + MontoLimite.ToString("N2");
					return false;
				}
			}
			catch (Exception ex)
			{
				strErr = ex.Message;
				return false;
			}
			return true;
		}

		/// <summary>
		/// Checks only lines with GENMOV 1, loading each line's UBIART location and comparing its
		/// deposit with Asi.DEPOSI_. It stops at the first mismatch and returns its message.
		/// Exceptions are logged and returned as the message.
		/// </summary>
		public string EstadoDepositosUbicaciones()
		{
			string result = string.Empty;
			UBICACIONES_ART ubicacion;
			try
			{
				ubicacion = new UBICACIONES_ART(EN);
				foreach (DataRow linea in DtDet().AsEnumerable().Where((DataRow x) => FuncionesComunes.NNInt16(x["GENMOV"]) == 1))
				{
					ubicacion.NUMERO_ = FuncionesComunes.NNInt32(linea["UBIART"]);
					((Tabla)ubicacion).Validar();
					if (ubicacion.DEPOSI_ != Asi.DEPOSI_)
					{
						result = "El artículo " + FuncionesComunes.NNString(linea["CODIGO"]) + " posee una ubicación de depósito " + ubicacion.DEPOSI_.ToString() + "  y se quiere afectar del depósito " + Asi.DEPOSI_.ToString();
						break;
					}
				}
			}
			catch (Exception ex)
			{
				result = ex.Message;
				Comunes.MyLogger.logger.Error("EstadoDepositosUbicaciones " + ex.Message);
			}
			return result;
		}

		/// <summary>
		/// Returns the entry's pending amount, TOTAL_ minus DEDTOT_ rounded to 2 decimals, from
		/// SP_AsientosSaldos. The parameter Asi hides the member of the same name inside this
		/// method. Saldo() with no arguments resolves to the DateTime overload, not this one.
		/// </summary>
		public decimal Saldo(int Asi)
		{
			string cSQLSaldo = "SELECT ROUND(TOTAL_-DEDTOT_,2) FROM SP_AsientosSaldos WHERE ASIENT_=@Asiento";
			EN.DB.AddParameter<int>("@Asiento", Asi, null);
			return EN.DB.GetDecimal(cSQLSaldo);
		}

		/// <summary>
		/// Builds "regime;IDENTIFIER;cuit;observation" from Tit when titula is true, or from Cta
		/// otherwise. The identifier name is trimmed and upper-cased. RIV.NUMERO_ stays pointed at
		/// the chosen regime after the call.
		/// </summary>
		public string GetRIVA(bool titula = false)
		{
			IDENTIFICADORES identificador = new IDENTIFICADORES(EN);
			string result;
			if (titula)
			{
				RIV.NUMERO_ = Tit.REGIVA_;
				((Tabla)RIV).Validar();
				identificador.NUMERO_ = Tit.IDENTI_;
				((Tabla)identificador).Validar();
				result = RIV.NOMBRE_ + ";" + identificador.NOMBRE_.Trim().ToUpper() + ";" + Tit.CUIT_.Trim() + ";" + Tit.OBSERV_;
			}
			else
			{
				RIV.NUMERO_ = Cta.REGIVA_;
				((Tabla)RIV).Validar();
				identificador.NUMERO_ = Cta.IDENTI_;
				((Tabla)identificador).Validar();
				result = RIV.NOMBRE_ + ";" + identificador.NOMBRE_.Trim().ToUpper() + ";" + Cta.CUIT_.Trim() + ";" + Cta.OBSERV_;
			}
			return result;
		}

		public string GetRIVACorto()
		{
			RIV.NUMERO_ = Cta.REGIVA_;
			((Tabla)RIV).Validar();
			return RIV.NOMBRE_;
		}

		/// <summary>
		/// True when the titular's REGIVA_ is 1, or when that regime's DISIVA_ flag is 1.
		/// </summary>
		public bool DiscrIVA()
		{
			RIV.NUMERO_ = Tit.REGIVA_;
			((Tabla)RIV).Validar();
			return Tit.REGIVA_ == 1 || FuncionesComunes.NNInt16(RIV.DISIVA_) == 1;
		}

		/// <summary>
		/// An explicit letter on Com wins. Otherwise GetLetraEmisora receives the issuer's regime
		/// first: the company's for sales and retention payments, or the titular's for purchases
		/// and retention collections. Any other type gets "A".
		/// </summary>
		public string GetLetra()
		{
			string result;
			if (string.IsNullOrEmpty(Com.LETRA_.Trim()))
			{
				if (EsVentas || EsRetPago)
				{
					result = GetLetraEmisora(EN.Empresa.REGIVA_, Tit.REGIVA_);
				}
				else if (EsCompras || EsRetCobro)
				{
					result = GetLetraEmisora(Tit.REGIVA_, EN.Empresa.REGIVA_);
				}
				else
				{
					result = "A";
				}
			}
			else
			{
				result = Com.LETRA_.Trim();
			}
			return result;
		}

		/// <summary>
		/// The first call runs the query and caches it. Later calls return SaldoActual whatever
		/// their arguments are, until YaDevolviSaldo is false again. A default date drops the date
		/// filter, and -2 drops the NUMPRE filter.
		/// </summary>
		public decimal Saldo(DateTime fecha = default(DateTime), int nPre = -2)
		{
			if (!YaDevolviSaldo)
			{
				// The default CUENTAS account returns 0 before the cache flag is set, so the next
				// call checks again.
				if (ObtenerIDCtaxDef("CUENTAS") == NroCtaCte)
				{
					return 0m;
				}
				string str = "SELECT ROUND(SUM(SALDO),2) FROM SP_CtaCteCli WHERE NUMERO=@Cuenta" + ((fecha != default(DateTime)) ? "  AND FECHA<=@Fecha" : string.Empty) + ((nPre != -2) ? "  AND NUMPRE=@NumPre" : string.Empty);
				// The filter uses Cab.CTACTE_, while the default-account test above uses
				// NroCtaCte.
				EN.DB.AddParameter<int>("@Cuenta", Cab.CTACTE_, null);
				if (fecha != default(DateTime))
				{
					EN.DB.AddParameter<DateTime>("@Fecha", fecha, null);
				}
				if (nPre != -2)
				{
					EN.DB.AddParameter<int>("@NumPre", nPre, null);
				}
				SaldoActual = EN.DB.GetDecimal(str);
				YaDevolviSaldo = true;
			}
			return SaldoActual;
		}

		/// <summary>
		/// Sums uncollected CHEQPRO amounts for Cta.NUMINT_. NumPre and NumTer equal to -2 leave
		/// out their filters. The result is cached in the same way as Saldo.
		/// </summary>
		public decimal ChequesPendientes(int NumDias = 2, int NumEst = 0, int NumPre = -2, int NumTer = -2)
		{
			if (!YaDevolviSaldoCheques)
			{
				string cSQL = "SELECT SUM(CP.IMPORT) FROM CHEQPRO CP WHERE CP.CTACTE=@Cuenta" + ((NumPre != -2) ? " AND CP.NUMPRE=@NumPre" : "") + " AND CP.COBRAD=0" + ((NumTer == -2) ? "" : " AND CP.BANREC = @Terce");
				// Parameters are cleared first, so none left by an earlier call end up in this
				// query.
				EN.DB.ClearAllParameters();
				EN.DB.AddParameter("Cuenta", Cta.NUMINT_);
				EN.DB.AddParameter("NumDias", NumDias);
				EN.DB.AddParameter("NumEmi", NumEst);
				EN.DB.AddParameter("NumPre", NumPre);
				EN.DB.AddParameter("Terce", NumTer);
				SaldoActualCheques = EN.DB.GetDecimal(cSQL);
				YaDevolviSaldoCheques = true;
			}
			return SaldoActualCheques;
		}
	}
}
