using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Net.Http;
using System.Net.Http.Headers;
using System.Net;
using System.Net.Security;
using System.ServiceModel;
using System.Security.Cryptography.X509Certificates;
using System.Threading.Tasks;
using BE_Comprobantes.wsFexP.ARG.Gob.Afip.Fexv1;
using SylaVel;
using BE_Tesoreria;
using NFEv41;
using WSFEv1;
using WSMtxCA;
using System.Xml.Serialization;
using System.Drawing.Imaging;
using BE_Ws_Afip;
using Comunes;
using Comunes.Models.Contables;
using Dapper;

namespace BE_Comprobantes
{
	public partial class Cae: ICAE
	{
		#region Metodos Registro Informativo WebService

		public bool WSFE_FECAEARegInformativo(List<ComprobanteCAEA> Comprobantes) 
		{
			MOVCONTABLES _CMCon = new MOVCONTABLES(this.EN);
			ASIENTOS _Asientos = new ASIENTOS(this.EN);
			COMPROBANTES _Compro = new COMPROBANTES(this.EN);
			CUENTAS _Cuentas = new CUENTAS(this.EN);
			TBL_COMPRO_IVA _Tabla = new TBL_COMPRO_IVA(this.EN);
			IDENTIFICADORES _Identificadores = new IDENTIFICADORES(this.EN);
			MONEDAS _Moneda = new MONEDAS(this.EN);
			REGIVA _RegIva = new REGIVA(this.EN);

			WSFE_FECompTotXRequestAsync();

			//Puede ser que en un solo Registro Informativo se necesiten mandar REGIS INFORMATIVOS de distintos PTO VTA y TIPO COMPRO ya que en un solo WebMethod no se puede
			var grupos = Comprobantes.Where(c => c.estado != ((short)ESTADO_CAEA.Informado).ToString()).GroupBy(c => new { c.ptovta, c.tipcom});
			foreach (var grupo in grupos)
			{
				// Splits each point-of-sale/type group into batches of at most MaxRegCAEA entries
				// by integer division of the position; e.g. with 250 entries and a limit of 100,
				// positions 0-99, 100-199 and 200-249 form three batches.
				var lotes = grupo.Select((compro, index) => new { compro, index }).GroupBy(x => x.index / MaxRegCAEA)
					.Select(grp => grp.Select(x => x.compro).ToList()).ToList();
				foreach (var lote in lotes) 
				{
					//Esta variable se llena con valores del GRUPO el Metodo ComprobanteRegInfo pide solo 1 puntovta y 1 tiporcompo
					FECAEACabRequest cab = new FECAEACabRequest { CantReg = lote.Count, CbteTipo = grupo.Key.tipcom, PtoVta = grupo.Key.ptovta };

					var detList = new List<FECAEADetRequest>();

					foreach (var compro in lote)
					{
						_CMCon.ASIENT_ = compro.asient;
						// Entries whose accounting movement does not validate are skipped without
						// error, so CantReg in the header can exceed the number of details
						// actually sent.
						if (_CMCon.Validar())
						{
							_Asientos.NUMERO_ = _CMCon.ASIENT_;
							_Asientos.Validar();

							_Compro.CODIGO_ = _CMCon.COMPRO_;
							_Compro.Validar();

							_Cuentas.NUMINT_ = _CMCon.NUMTIT_;
							_Cuentas.Validar();

							_Tabla.CODCOM_ = _Compro.CODIGO_;
							_Tabla.LETRA_ = FuncionesComunes.Right(_CMCon.NROCOM_, 1);
							// A missing type/letter row aborts the whole call, including batches
							// not yet sent.
							if (!_Tabla.Validar()) throw new Exception("No se encontró el Tipo de Comprobante " + _Compro.CODIGO_ + " de la letra " + FuncionesComunes.Right(_CMCon.NROCOM_, 1));



							var Deta = new FECAEADetRequest();
							// Characters 5 to 12 of NROCOM_ are taken as the invoice number; the
							// reply is matched against the same characters of nrocom, so both
							// layouts must stay consistent or accepted entries will not be found.
							Deta.CbteDesde = Convert.ToInt64(FuncionesComunes.Mid(_CMCon.NROCOM_, 5, 8));
							Deta.CbteHasta = Convert.ToInt64(FuncionesComunes.Mid(_CMCon.NROCOM_, 5, 8));
							Deta.CbteFch = _CMCon.FECHA_.ToString("yyyyMMdd");
							Deta.Concepto = new Sistema(EN).GetPrimerTipoProducto(_CMCon.ASIENT_);
							Deta.CAEA = _CMCon.NROCAE_;
							Deta.CbteFchHsGen = _CMCon.FECHA_.ToString("yyyyMMdd") + _Asientos.HORA_.ToString("hhmmss");
							// A zero product type is sent as 1, and only types above 1 carry
							// payment-due and service dates below.
							if (Deta.Concepto == 0) Deta.Concepto = 1;

							_Identificadores.NUMERO_ = _Cuentas.IDENTI_;
							_Identificadores.Validar();
							Deta.DocTipo = _Identificadores.CODIVA_;
							Deta.DocNro = (long)FuncionesComunes.Val(_Cuentas.CUIT_.Replace("-", ""));
							if (Deta.Concepto > 1)
							{
								Deta.FchVtoPago = (_CMCon.FECVEN_.ToString("yyyyMMdd"));
								Deta.FchServDesde = _CMCon.FECHA_.ToString("yyyyMMdd");
								Deta.FchServHasta = _CMCon.FECVEN_.ToString("yyyyMMdd");
							}

							// Debit and credit note types carry an associated period equal to the
							// entry date; types 201, 206 and 211 need a payment due date; the
							// other 200-range types list associated invoices when any are found.
							switch (cab.CbteTipo)
							{
								case 2:
								case 3: //ND y NC A
								case 7:
								case 8: //ND y NC B
								case 12:
								case 13: //ND y NC C
								case 52:
								case 53://ND y NC M
									Deta.PeriodoAsoc = new Periodo { FchDesde = _CMCon.FECHA_.ToString("yyyyMMdd"), FchHasta = _CMCon.FECHA_.ToString("yyyyMMdd") };
									break;
								case 201:
								case 206:
								case 211:
									Deta.FchVtoPago = (_CMCon.FECVEN_.ToString("yyyyMMdd"));
									break;
								case 202:
								case 203:
								case 207:
								case 208:
								case 212:
								case 213:
									var dt = CCon.ObtenerContablesAplicadosAfip(_CMCon.ASIENT_);
									//CbtesAsoc
									if (dt != null && dt.Rows.Count > 0)
									{
										var cbalist = new List<CbteAsoc>();
										foreach (DataRow row in dt.Rows)
										{
											//Completo el detalle del comprobante asociado.
											cbalist.Add(new CbteAsoc
											{
												Tipo = FuncionesComunes.NNInt32(row["ASIENT_"]),
												PtoVta = FuncionesComunes.NNInt32(row["NROCOM_"]),
												Nro = FuncionesComunes.NNInt32(row["CAE_ID_"]),
												Cuit = EN.Empresa.CUIT_.Replace("-", "").Trim(),
												CbteFch = FuncionesComunes.NNDate(row["CAE_FEC_"]).ToString("yyyyMMdd")
											});
										}
										Deta.CbtesAsoc = cbalist.ToArray();
									}
									break;
							}

							// Each WS_OBLIGACIONES row adds an optional field when the invoice
							// type falls within its NUMERICO_1..NUMERICO_2 range inclusive; the
							// array is left unset when none match.
							var dtSysPH = EN.PH.GetParms("WS_OBLIGACIONES");
							if (dtSysPH != null && dtSysPH.Rows.Count > 0)
							{
								var Opcional = new List<Opcional>();
								foreach (DataRow drSysPH in dtSysPH.Rows)
								{
									if (cab.CbteTipo >= FuncionesComunes.NNInt32(drSysPH["NUMERICO_1"])
										&& cab.CbteTipo <= FuncionesComunes.NNInt32(drSysPH["NUMERICO_2"]))
									{
										Opcional.Add(new Opcional
										{
											Id = FuncionesComunes.NNString(drSysPH["ALFA_1"]),
											Valor = FuncionesComunes.NNString(drSysPH["ALFA_2"])
										});
									}
								}
								if (Opcional.Count > 0) Deta.Opcionales = Opcional.ToArray();
							}

							_Moneda.NUMERO_ = _CMCon.MONEDA_;
							_Moneda.Validar();
							Deta.MonId = _Moneda.CODIVA_;

							if (_Moneda.CODIVA_ == "PES")
							{
								Deta.MonCotiz = 1;
							}
							else
							{
								//su libro indica q debe estar en la cotizacion, pero en MonCotiz el min es 1..
								Deta.MonCotiz = (double) _CMCon.TASA_;
								Deta.CanMisMonExt = "N";
							}


							_RegIva.NUMERO_ = _Cuentas.REGIVA_;
							_RegIva.Validar();
							Deta.CondicionIVAReceptorId = _RegIva.CODIVA_;

							// Every amount is divided by MonCotiz, so for pesos it stays unchanged
							// (rate 1) and a zero TASA_ on a foreign currency would make the
							// amounts infinite.
							Deta.ImpIVA = Math.Round((double) (_CMCon.IVA1_ + _CMCon.IVA2_) / Deta.MonCotiz, 2);

							// For type B invoices the non-taxed amount is folded into the net and
							// ImpTotConc is zero; for other letters it is reported separately.
							if (FuncionesComunes.Right(_CMCon.NROCOM_, 1) == "B") //Comprobante tipo B
							{
								Deta.ImpNeto = Math.Round((double) (_CMCon.NETO1_ + _CMCon.NETO2_ + _CMCon.NOGRAB_) / Deta.MonCotiz, 2);
								Deta.ImpTotConc = 0;
							}
							else
							{
								Deta.ImpNeto = Math.Round((double) (_CMCon.NETO1_ + _CMCon.NETO2_) / Deta.MonCotiz, 2);
								Deta.ImpTotConc = Math.Round((double) _CMCon.NOGRAB_ / Deta.MonCotiz, 2);
							}


							Deta.ImpTrib = Math.Round((double)(_CMCon.RETDGR_ + _CMCon.RETGAN_ + _CMCon.RETIVA_) / Deta.MonCotiz,  2);

							Deta.ImpTotal = Math.Round((double) _CMCon.TOTAL_ / Deta.MonCotiz, 2);
							// Any rate other than 1 is treated as a foreign-currency conversion,
							// so the per-field rounded amounts may not add up to the converted
							// total.
							if (_CMCon.TASA_ != 1)
							{
								//con cotizacion, hay que verificar totales ya qu no siempre coincide la suma de totales convertida
								//con la conversion del total ahora debe ser ImpTotal = ImpIVA + ImpNeto + ImpTrib + ImpOpEx + ImpTotConc

								if (Math.Round(Math.Abs(Deta.ImpTotal - (Deta.ImpIVA + Deta.ImpNeto + Deta.ImpTrib + Deta.ImpTotConc)), 2) > 0.01)

									Deta.ImpTotal = Math.Round(Deta.ImpIVA + Deta.ImpNeto + Deta.ImpTrib + Deta.ImpTotConc, 2);
							}

							/* Agrego los campos de IVA al comprobante solo en el caso de que existan */
							Deta.Iva = null;
							// The IVA array is only sent when there is IVA, and each rate only
							// when its amount is non-zero, so a zero-IVA invoice carries no rate
							// lines.
							if (_CMCon.IVA1_ + _CMCon.IVA2_ != 0)
							{
								var alicIva = new List<AlicIva>();
								if (_CMCon.IVA1_ != 0)
								{
									var airva = new AlicIva
									{
										Id = this.CodigoAfipIva(_CMCon.ALICU1_),
										Importe = Math.Round((double)_CMCon.IVA1_ / Deta.MonCotiz, 2),
										BaseImp = Math.Round((double)_CMCon.NETO1_ / Deta.MonCotiz, 2)
									};
									alicIva.Add(airva);
									if(ConDebug) FuncionesComunes.WriteServiceLog(ArchLog, string.Format("Alícuota de Iva: {0}%, Tipo: {1}", _CMCon.ALICU1_, airva.Id) + string.Format("Iva acumulado: ${0}, Neto: ${1}", airva.Importe, airva.BaseImp));

								}
								if (_CMCon.IVA2_ != 0)
								{
									var airva = new AlicIva
									{
										Id = this.CodigoAfipIva(_CMCon.ALICU2_),
										Importe = Math.Round((double)_CMCon.IVA2_ / Deta.MonCotiz, 2),
										BaseImp = Math.Round((double)_CMCon.NETO2_ / Deta.MonCotiz, 2)
									};
									alicIva.Add(airva);
									if (ConDebug) FuncionesComunes.WriteServiceLog(ArchLog, string.Format("Alícuota de Iva: {0}%, Tipo: {1}", _CMCon.ALICU2_, airva.Id) + string.Format("Iva acumulado: ${0}, Neto: ${1}", airva.Importe, airva.BaseImp));
								}
								Deta.Iva = alicIva.ToArray();
							}

							/* Agrego los campos de tributos (perc y rets) al comprobante solo en el caso de que existan */
							var tri = new List<Tributo>();
							if (_CMCon.RETDGR_ != 0) //iibb
							{
								var tributo = new Tributo();
								tributo.Id = 2; //2DReIBB
								tributo.BaseImp = Math.Round((double)_CMCon.DEDNET_ / Deta.MonCotiz, 2);
								tributo.Importe = Math.Round((double)_CMCon.RETDGR_ / Deta.MonCotiz, 2);
								tributo.Alic = (double)_CMCon.DEDALI_;
								if (cab.CbteTipo > 200) tributo.Desc = "Percepcion IIBB";
								tri.Add(tributo);
							}
							if (_CMCon.RETGAN_ != 0) //Ganancias
							{
								var tributo = new Tributo();
								tributo.Id = 3;//3DReGa
								tributo.BaseImp = Math.Round((double)_CMCon.DEDNE2_ / Deta.MonCotiz, 2);
								tributo.Importe = Math.Round((double)_CMCon.RETGAN_ / Deta.MonCotiz, 2);
								tributo.Alic = (double)_CMCon.DEDAL2_;
								if (cab.CbteTipo > 200) tributo.Desc = "Percepcion Ganancias";
								tri.Add(tributo);
							}
							if (_CMCon.RETIVA_ != 0) //IVA
							{
								var tributo = new Tributo();
								tributo.Id = 1; //1DRIVA
								tributo.BaseImp = Math.Round((double)_CMCon.DEDNOG_ / Deta.MonCotiz, 2);
								tributo.Importe = Math.Round((double)_CMCon.RETIVA_ / Deta.MonCotiz, 2);
								tributo.Alic = (double) _CMCon.DEDPER_;
								if (cab.CbteTipo > 200) tributo.Desc = "Percepcion IVA";
								tri.Add(tributo);
							}
							// An empty tax list is sent as null rather than as an empty array.
							Deta.Tributos = tri.Any() ? tri.ToArray() : null;

							detList.Add(Deta);

						}

					}

					var req = new FECAEARequest
					{
						FeCabReq = cab,
						FeDetReq = detList.ToArray()
					};

					//Cargo certificados de Ws Afip
					ServicePointManager.ServerCertificateValidationCallback = (RemoteCertificateValidationCallback)ValidarCertificado;
					var clienteWS = new ServiceSoapClient(ServiceSoapClient.EndpointConfiguration.ServiceSoap, this.UrlService);

					var auth = new FEAuthRequest
					{
						Cuit = CUIT,
						Token = this.StrTokenAut,
						Sign = this.StrSignAut,
					};

					//Aca ocurre la magia
					var response = clienteWS.FECAEARegInformativoAsync(auth, req).GetAwaiter().GetResult();


					var result = response.Body.FECAEARegInformativoResult;
					// Anything except a header result of "R" is processed as accepted, including a
					// missing header being treated as rejected.
					if (result.FeCabResp != null && result.FeCabResp.Resultado != "R")
					{
						//procesamiento de los comprobantes aprobados
						foreach (var detResp in result.FeDetResp)
						{
							// Matching is by CbteDesde only, which is unique within a batch
							// because the batch shares one point of sale and one type.
							var Comprobante = lote.FirstOrDefault(c => Convert.ToInt64(FuncionesComunes.Mid(c.nrocom, 5, 8)) == detResp.CbteDesde);

							//Verifico que no sea NUlo porque puede suceder que los webservices afip siguen aprobando un comprobante aun luego de vencido.
							//Not Null quiere decir que existe un comprobante que AFIP aprobó y todavía no no se encuentra vencido en nuestro sistema
							if (Comprobante != null)
							{
								_CMCon.ASIENT_ = Comprobante.asient;

								if (_CMCon.Validar())
								{
									_CMCon.NROCAE_ = detResp.CAEA;
									//El Año se toma los primeros 4 caracteres, el mes los caracteres del 5 al 6 y el dia los ultimos dos caracteres. El tiempo no es necesario.
									_CMCon.FECCAE_ = new DateTime((int)FuncionesComunes.Val(FuncionesComunes.Left(detResp.CbteFch, 4)), (int)FuncionesComunes.Val(FuncionesComunes.Mid(detResp.CbteFch, 5, 2)), (int)FuncionesComunes.Val(FuncionesComunes.Right(detResp.CbteFch, 2)));
									_CMCon.CAE_ID_ = (int)detResp.CbteDesde;
									HayAviso(OtrosEventos.AFIP.ResultadoPositivo, "Se encontró un comprobante " + _CMCon.COMPRO_ + "-" + _CMCon.NROCOM_ + ". CAE: " + _CMCon.NROCAE_);
									if(ConDebug) FuncionesComunes.WriteServiceLog(ArchLog, "Se encontró un comprobante " + _CMCon.COMPRO_ + "-" + _CMCon.NROCOM_ + ". CAE: " + _CMCon.NROCAE_ + "."); //Informar
									_CMCon.Modificar();
									var cae_x_mc = new CAEA_X_MOVCONTABLES(this.EN) { PERIODO_ = Comprobante.periodo, ORDEN_ = FuncionesComunes.NNInt16(Comprobante.orden), ASIENT_ = Comprobante.asient };
									if (cae_x_mc.Validar())
									{
										// Accepted entries take the Informado state, which the
										// selection leaves out, so a later call does not send
										// them again.
										cae_x_mc.ESTADO_ = (short)ESTADO_CAEA.Informado; //El registro informativo fue aceptado por AFIP
										cae_x_mc.OBSERV_ = detResp.Resultado + ".";
										if (detResp.Observaciones != null)
										{
											foreach (var obs in detResp.Observaciones)
											{
												// Observations are appended to OBSERV_ with no
												// separator between them.
												cae_x_mc.OBSERV_ += string.Format("{0}: {1}", obs.Code, obs.Msg);
												HayAviso?.Invoke(obs.Code.ToString(), string.Format("{0}: {1}", obs.Code, obs.Msg));
											}
										}
										cae_x_mc.Modificar();
									}
								}
							}
						}
					}
					else
					{
						//de cabecera
						if (result.Errors != null)
						{
							foreach (var err in result.Errors)
							{
								HayError?.Invoke(err.Code.ToString(), string.Format("{0}: {1}", err.Code, err.Msg));
							}
						}
						if (result.Events != null)
						{
							foreach (var evt in result.Events)
							{
								HayError?.Invoke(evt.Code.ToString(), string.Format("{0}: {1}", evt.Code, evt.Msg));
							}
						}

						//de detalle
						if (result.FeDetResp != null)
						{
							//procesamiento de los comprobantes rechazados
							foreach (var detResp in result.FeDetResp)
							{
								var Comprobante = lote.FirstOrDefault(c => Convert.ToInt64(FuncionesComunes.Mid(c.nrocom, 5, 8)) == detResp.CbteDesde);
								if (Comprobante != null)
								{
									var cae_x_mc = new CAEA_X_MOVCONTABLES(this.EN) { PERIODO_ = Comprobante.periodo, ORDEN_ = FuncionesComunes.NNInt16(Comprobante.orden), ASIENT_ = Comprobante.asient };
									if (cae_x_mc.Validar())
									{
										cae_x_mc.ESTADO_ = (short)ESTADO_CAEA.Rechazado; //El registro informativo fue RECHAZADO POR AFIP
										cae_x_mc.OBSERV_ = detResp.Resultado + ".";
										if (detResp.Observaciones != null)
										{
											foreach (var obs in detResp.Observaciones)
											{
												cae_x_mc.OBSERV_ += string.Format("{0}: {1}", obs.Code, obs.Msg);
												HayAviso?.Invoke(obs.Code.ToString(), string.Format("{0}: {1}", obs.Code, obs.Msg));
											}
										}
										cae_x_mc.Modificar();
									}
								}
							}
						}

						// Logged for every rejected batch, even when detail responses were stored;
						// the count shown is the number of batches in the group, not entries.
						FuncionesComunes.WriteServiceLog(ArchLog, string.Format("WARNING: No se encontró nada que informar en el lote con Pto Vta: {0} , Tipo Compro: {1} , Compro: {2}", grupo.Key.ptovta, grupo.Key.tipcom, lotes.Count));
					}
				}
			}
			// Always returns true; failures are reported only through HayError, HayAviso and the
			// log.
			return true;
		}


		#endregion
		#region Consulta CAEA
		/// <summary>
		/// Método para consultar los comprobantes CAEA generados por un punto de venta
		/// </summary>
		/// <param name="filtros"></param>
		/// <param name="nroPagina">Número de página del resultado de la consulta. Usado para limitar el volumen de datos</param>
		/// <param name="nRegistros">Número de registros por página del resultado de la consulta. Usado para limitar el volumen de datos</param>
		/// <returns>Lista de comprobantes CAEA</returns>
		public async Task<IEnumerable<EstadoCAEA>> ObtenerCAEAs(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
		{
			try
			{
				// Paging values are passed to the query builder unchanged; nroPagina starts at 0
				// by default.
				var result = EN.Queries.Contables.QObtenerCAEAs(filtros, nroPagina, nRegistros);
				return await EN.DB.connection.QueryAsync<EstadoCAEA>(result.Query, result.Parametros);
			}
			catch (Exception ex)
			{
				// Any query or connection error is rewrapped, keeping the original as the inner
				// exception.
				throw new Exception("No se pudieron obtener los comprobantes", ex);
			}
		}
		/// <summary>
		/// Método para consultar los comprobantes CAEA generados por un punto de venta
		/// </summary>
		/// <param name="filtros"></param>
		/// <param name="nroPagina">Número de página del resultado de la consulta. Usado para limitar el volumen de datos</param>
		/// <param name="nRegistros">Número de registros por página del resultado de la consulta. Usado para limitar el volumen de datos</param>
		/// <returns>Lista de comprobantes CAEA</returns>
		public async Task<IEnumerable<ComprobanteCAEA>> ObtenerComprobantesCAEAs(Dictionary<string, object> filtros, int nroPagina = 0, int nRegistros = 100)
		{
			try
			{
				var result = EN.Queries.Contables.QObtenerComprobantesConCAEA(filtros, nroPagina, nRegistros);
				return await EN.DB.connection.QueryAsync<ComprobanteCAEA>(result.Query, result.Parametros);
			}
			catch (Exception ex)
			{
				throw new Exception("No se pudieron obtener los comprobantes", ex);
			}
		}
		#endregion
	}
}
