/*
 * Wraps the WSREMCARNE SOAP client for the Cae partial class: one method submits a remito built
 * from the current document, and the rest query catalogues, issued or received remitos, or the
 * last issued number. Every method creates its own client against UrlService, sets the
 * process-wide certificate callback, and authenticates with StrTokenAut, StrSignAut and CUIT. The
 * query methods first append ConectoConsultas() output to a text report. They return that report,
 * or only the exception message if anything throws. WSREMCARNE_GenerarRemito reads and writes
 * CNoC.Cab, raises HayError and rethrows, while WSREMCARNE_ConsultarUltimo leaves its results in
 * _respNro and UltimoNroConsultado.
 */
using System;
using System.Data;
using System.IO;
using System.Net;
using System.Text;
using SylaVel;
using Comunes;
using WSREMCARNE;

namespace BE_Comprobantes
{
    public partial class Cae : ICAE
    {
        #region Remito Carne
        /// <summary>
        /// Lists remitos issued from point ptoVta with voucher code codCom between desde and hasta,
        /// one page at a time, as a text block per remito plus one DataTable row each. When dtRem
        /// is null a local table is created and filled, and only the text report reaches the
        /// caller.
        /// </summary>
        public string WSREMCARNE_ConsultaEmitidos(short   ptoVta, short codCom, DateTime desde, DateTime hasta, int nroPag, string estado, DataTable dtRem)
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Consuta de Remitos Emitidos");
                lstrB.Append(ConectoConsultas());

                // ServerCertificateValidationCallback is a static on ServicePointManager, so this
                // assignment applies to every later HTTPS request in the process, not only this
                // client.
                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                // A fresh client per call uses the SOAP endpoint configuration with the address
                // taken from UrlService.
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                // The same three credential values are sent on every call in this file;
                // cuitRepresentada is always the instance CUIT, whatever CUIT is being queried.
                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };
                RangoFechasType fecConsulta = new RangoFechasType() { fechaDesde = desde, fechaHasta = hasta };
                // The async call is blocked on with GetAwaiter().GetResult(), so the caller's
                // thread waits and a fault arrives as its own exception type in the catch below.
                // ptoVta is widened to int and nroPag narrowed to short, so the page number has to
                // fit the short range.
                consultarRemitosEmisorResponse respConsul = wsRemCarne.consultarRemitosEmisorAsync(auth,fecConsulta,(int)ptoVta, codCom,estado,(short)nroPag).GetAwaiter().GetResult();
                ConsultarRemitosReturnType ConsulResult = respConsul.consultarRemitosReturn;

                // Format and business errors are appended to the report but do not stop the
                // method; the table is still rebuilt and any returned remitos are still listed.
                if (ConsulResult.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(ConsulResult.arrayErroresFormato));
                if (ConsulResult.arrayErrores != null) lstrB.Append(AnalizarRespuesta(ConsulResult.arrayErrores));

                if (dtRem == null)
                {
                    dtRem = new DataTable();
                }
                else
                {
                    // Reset removes rows, columns and constraints, which is why all eight columns
                    // are added again below; without it, adding a column name already present
                    // would throw.
                    dtRem.Reset();
                }
                // Column types follow the RemitoConsultaType fields, and the rows below fill them
                // by name.
                dtRem.Columns.Add("idReq", typeof(long));
                dtRem.Columns.Add("puntoEmision", typeof(short));
                dtRem.Columns.Add("nroRemito", typeof(int));
                dtRem.Columns.Add("codRemito", typeof(long));
                dtRem.Columns.Add("estadoActual", typeof(string));
                dtRem.Columns.Add("tipoComprobante", typeof(short));
                dtRem.Columns.Add("cuitEmisor", typeof(long));
                dtRem.Columns.Add("fechaOper", typeof(DateTime));
                
                // A null array is the only case reported as "no remitos"; an empty array prints a
                // count of 0 and adds no rows.
                if (ConsulResult.arrayRemitos != null)
                {
                    lstrB.AppendLine("Cantidad Remitos Emitidos: " + ConsulResult.arrayRemitos.Length);
                    lstrB.AppendLine("-------------------------------------");
                    foreach (RemitoConsultaType Emitio in ConsulResult.arrayRemitos)
                    {
                        lstrB.AppendLine("idReq           : " + Emitio.idReq);
                        lstrB.AppendLine("Pto.- Remito    : " + Emitio.puntoEmision + "-" + Emitio.nroRemito);
                        lstrB.AppendLine("Cod Autorizacion: " + Emitio.codRemito);
                        lstrB.AppendLine("Estado          : " + Emitio.estadoActual);
                        lstrB.AppendLine("Tipo Comprobante: " + Emitio.tipoComprobante);
                        lstrB.AppendLine("Cuit Emisor     : " + Emitio.cuitEmisor);
                        lstrB.AppendLine("Fecha Operación : " + Emitio.fechaOper.ToShortDateString());
                        lstrB.AppendLine("-------------------------------------");
                        // Rows are added in the order the service returned the remitos, matching
                        // the order of the text blocks.
                        var row = dtRem.NewRow();
                        row["idReq"] = Emitio.idReq;
                        row["puntoEmision"] = Emitio.puntoEmision;
                        row["nroRemito"] = Emitio.nroRemito;
                        row["codRemito"] = Emitio.codRemito;
                        row["estadoActual"] = Emitio.estadoActual;
                        row["tipoComprobante"] = Emitio.tipoComprobante;
                        row["cuitEmisor"] = Emitio.cuitEmisor;
                        row["fechaOper"] = Emitio.fechaOper;
                        dtRem.Rows.Add(row);
                    }
                }
                else
                {
                    lstrB.AppendLine("No Existen Remito Para Consultar");
                }
                return lstrB.ToString();
            }
            catch(Exception ex)
            {
                // On any failure the partial report is dropped and only the exception text is
                // returned; dtRem may already have been reset or partly filled by then.
                return ex.Message;
            }
        }
        /// <summary>
        /// Same query with no table to fill.
        /// </summary>
        public string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag, int estado)
        {
            return WSREMCARNE_ConsultaRecibidos(cuitEmisor,desde,hasta,nroPag,estado,null);
        }
        /// <summary>
        /// Fills in estado 3 and no table.
        /// </summary>
        public string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag)
        {
            return WSREMCARNE_ConsultaRecibidos(cuitEmisor, desde, hasta, nroPag, 3,null);
        }
        /// <summary>
        /// Fills in page 1, estado 3 and no table.
        /// </summary>
        public string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta)
        {
            return WSREMCARNE_ConsultaRecibidos(cuitEmisor, desde, hasta, 1, 3, null);
        }
        /// <summary>
        /// Lists remitos received from cuitEmisor in a date range, page and reception state, with
        /// the same report and table layout as the issued query. The int estado is cast straight to
        /// EstadoRecepcionSimpleType, and a value with no named member still passes through the
        /// cast.
        /// </summary>
        public string WSREMCARNE_ConsultaRecibidos(long cuitEmisor, DateTime desde, DateTime hasta, int nroPag, int estado, DataTable dtRem)
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Consuta de Remitos Recibidos");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };
                RangoFechasType fecConsulta = new RangoFechasType() { fechaDesde = desde, fechaHasta = hasta };
                // Argument order differs from the issued query: state, emitter CUIT, date range,
                // then page as short.
                consultarRemitosReceptorResponse respConsul = wsRemCarne.consultarRemitosReceptorAsync(auth,(EstadoRecepcionSimpleType)estado, cuitEmisor, fecConsulta, (short)nroPag).GetAwaiter().GetResult();
                ConsultarRemitosReturnType ConsulResult = respConsul.consultarRemitosReturn;

                if (ConsulResult.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(ConsulResult.arrayErroresFormato));
                if (ConsulResult.arrayErrores != null) lstrB.Append(AnalizarRespuesta(ConsulResult.arrayErrores));

                // Same table rebuild as the issued query: a null table is created locally, and an
                // existing one is reset and given the eight columns again.
                if (dtRem == null)
                {
                    dtRem = new DataTable();
                }
                else
                {
                    dtRem.Reset();
                }
                dtRem.Columns.Add("idReq", typeof(long));
                dtRem.Columns.Add("puntoEmision", typeof(short));
                dtRem.Columns.Add("nroRemito", typeof(int));
                dtRem.Columns.Add("codRemito", typeof(long));
                dtRem.Columns.Add("estadoActual", typeof(string));
                dtRem.Columns.Add("tipoComprobante", typeof(short));
                dtRem.Columns.Add("cuitEmisor", typeof(long));
                dtRem.Columns.Add("fechaOper", typeof(DateTime));
                if (ConsulResult.arrayRemitos != null)
                {
                    lstrB.AppendLine("Cantidad Remitos Emitidos: " + ConsulResult.arrayRemitos.Length);
                    lstrB.AppendLine("-------------------------------------");
                    foreach (RemitoConsultaType Emitio in ConsulResult.arrayRemitos)
                    {
                        lstrB.AppendLine("idReq           : " + Emitio.idReq);
                        lstrB.AppendLine("Pto.- Remito    : " + Emitio.puntoEmision + "-" + Emitio.nroRemito);
                        lstrB.AppendLine("Cod Autorizacion: " + Emitio.codRemito);
                        lstrB.AppendLine("Estado          : " + Emitio.estadoActual);
                        lstrB.AppendLine("Tipo Comprobante: " + Emitio.tipoComprobante);
                        lstrB.AppendLine("Cuit Emisor     : " + Emitio.cuitEmisor);
                        lstrB.AppendLine("Fecha Operación : " + Emitio.fechaOper.ToShortDateString());
                        lstrB.AppendLine("-------------------------------------");
                        var row = dtRem.NewRow();
                        row["idReq"] = Emitio.idReq;
                        // Cells are assigned by column name, so the assignment order here does not
                        // affect the row.
                        row["tipoComprobante"] = Emitio.tipoComprobante;
                        row["puntoEmision"] = Emitio.puntoEmision;
                        row["nroRemito"] = Emitio.nroRemito;
                        row["codRemito"] = Emitio.codRemito;
                        row["estadoActual"] = Emitio.estadoActual;
                        row["cuitEmisor"] = Emitio.cuitEmisor;
                        row["fechaOper"] = Emitio.fechaOper;
                        dtRem.Rows.Add(row);
                    }
                }
                else
                {
                    lstrB.AppendLine("No Existen Remito Para Consultar");
                }
                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                // As in the other queries, a fault returns only its message and any partial table
                // changes remain.
                return ex.Message;
            }
        }
        /// <summary>
        /// Asks for the last remito issued for a voucher code and point of sale, reports it, and
        /// keeps the raw response in _respNro and its number in UltimoNroConsultado.
        /// </summary>
        public string WSREMCARNE_ConsultarUltimo(int ptovta, short codcom)
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Consuta de Último Emitido");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);
                
                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };
                // Zero means "use the current document": for example ConsultarUltimo(0, 0) queries
                // CNoC.GetCodComAFIP() at CNoC.PtoVta. Note the service call takes the code first,
                // then the point.
                if(codcom == 0)
                    codcom = CNoC.GetCodComAFIP();

                if (ptovta == 0)
                    ptovta = CNoC.PtoVta;

                var respuesta = wsRemCarne.consultarUltimoRemitoEmitidoAsync(auth,codcom,ptovta).GetAwaiter().GetResult();
                // _respNro is a field, so this response stays readable by other members after the
                // method returns.
                _respNro = respuesta.consultarUltimoRemitoReturn;
                
                if (_respNro.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(_respNro.arrayErroresFormato));
                if (_respNro.arrayErrores != null) lstrB.Append(AnalizarRespuesta(_respNro.arrayErrores));
                // Unlike the listing queries, observations are added to the report as well.
                if (_respNro.arrayObservaciones != null) lstrB.Append(AnalizarRespuesta(_respNro.arrayObservaciones));
                
                // idReq is printed even when no remito came back.
                lstrB.AppendLine("idReq           : " + _respNro.idReq);
                // With a null remito, UltimoNroConsultado keeps whatever it held before this call;
                // only the catch resets it to 0.
                if (_respNro.remito != null)
                {
                    lstrB.AppendLine("Cod Autorizacion: " + _respNro.remito.codRemito);
                    // datosEmision is dereferenced directly; if it is null, the
                    // NullReferenceException lands in the catch, which zeroes UltimoNroConsultado
                    // and returns the message.
                    lstrB.AppendLine("Pto.- Remito    : " + _respNro.remito.puntoEmision + "-" + _respNro.remito.datosEmision.nroRemito);

                    UltimoNroConsultado = _respNro.remito.datosEmision.nroRemito;
                }
                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                UltimoNroConsultado = 0;

                return ex.Message;
            }
        }
        /// <summary>
        /// Builds a RemitoType from the current document in CNoC: movement type, categories,
        /// receiver, destination, vehicle, trip and goods. It then submits the remito. On success
        /// it stores the authorization code, expiry, an observation and the QR image in CNoC.Cab
        /// and returns the result of saving it. On rejection it collects every message into
        /// NRODES_, raises HayError per message, logs and throws, so false is only returned by a
        /// failed save.
        /// </summary>
        public bool WSREMCARNE_GenerarRemito()
        {
            try
            {
                // Transport, driver and vehicle are looked up by the numbers on CNoC.MovTran, and
                // each must validate; a failure throws before any service call is made.
                TRANSPORTES trans = new TRANSPORTES(EN) { CUENTA_ = CNoC.MovTran.NUMTRA_ };
                CHOFERES chofer = new CHOFERES(EN) { NUMERO_ = CNoC.MovTran.NUMCHO_ };
                VEHICULOS vehiculo = new VEHICULOS(EN) { NUMERO_ = CNoC.MovTran.NUMVEH_ };

                if (!trans.Validar())
                {
                    throw new Exception("No posee Datos Cuenta de Transportes Validos.");
                }
                if (!chofer.Validar())
                {
                    throw new Exception("No posee Datos Cuenta de Choferes Validos.");
                }
                if (!vehiculo.Validar())
                {
                    throw new Exception("No posee Datos Cuenta de Vehiculos Validos.");
                }
                // The voucher code is the same one ConsultarUltimo uses when given 0.
                RemitoType Remito = new RemitoType()
                {
                    tipoComprobante = CNoC.GetCodComAFIP(),
                };

                // The transport name is upper-cased first, so any casing of "PROPIA" selects Item3
                // and replaces the transport CUIT with the customer account CUIT, which later
                // becomes cuitTransportista. Every other name selects Item0.
                if (trans.NOMBRE_.ToUpper().Contains("PROPIA"))
                {
                    Remito.tipoMovimiento = TipoMovimientoSimpleType.Item3;
                    trans.CUIT_ = CNoC.Cuenta.CUIT_;
                }
                else
                {
                    Remito.tipoMovimiento = TipoMovimientoSimpleType.Item0;
                }
                // Both categories come from the EN.PH.Setear lookup keyed by "REMCARNE" plus
                // CNoC.Codigo, read from NUMER1_ and NUMER2_. When the lookup returns false, the
                // fixed 5 and 9 are sent instead. The lookup runs twice with the same key.
                Remito.categoriaEmisor = EN.PH.Setear("REMCARNE" + CNoC.Codigo) ? Comunes.FuncionesComunes.NNInt16(EN.PH.NUMER1_) : (short)5;
                // With XmlSerializer-generated proxies, an optional value field is only written to
                // the request when its matching Specified flag is true, so each value below is
                // paired with its flag.
                Remito.categoriaEmisorSpecified = true;
                Remito.puntoEmision = (int)CNoC.PtoVta;
                Remito.puntoEmisionSpecified = true;
                Remito.categoriaReceptor = EN.PH.Setear("REMCARNE" + CNoC.Codigo) ? Comunes.FuncionesComunes.NNInt16(EN.PH.NUMER2_) : (short)9;
                Remito.categoriaReceptorSpecified = true;
                

                // The CUIT strings are compared exactly, dashes included. A different CUIT selects
                // Item0 and sends it as a number with dashes stripped, for example "12-34567890-1"
                // becomes 12345678901. An equal CUIT selects Item1 and sends no receiver CUIT.
                if (CNoC.Cuenta.CUIT_ != EN.Empresa.CUIT_)
                {
                    Remito.tipoReceptor = TipoReceptorSimpleType.Item0;
                    Remito.cuitReceptor = FuncionesComunes.NNInt64(CNoC.Cuenta.CUIT_.Replace("-", ""));
                    Remito.cuitReceptorSpecified = true;
                }
                else
                {
                    Remito.tipoReceptor = TipoReceptorSimpleType.Item1;
                }
                Remito.tipoReceptorSpecified = true;

                // A destination domicile code is sent only for Item0 movements; it is the CODAFI_
                // of the movement's domicile when that domicile exists and validates, otherwise 0
                // is sent with the flag still set.
                if (Remito.tipoMovimiento == TipoMovimientoSimpleType.Item0)
                {
                    short codDom =0;
                    if (CNoC.MovDomicilio.DOMICI_>0)
                    {
                        DOMICILIOS dom = new DOMICILIOS(EN) { NUMERO_ = CNoC.MovDomicilio.DOMICI_ };
                        if (dom.Validar())
                        {
                            codDom = dom.CODAFI_;
                        }
                    }
                    Remito.codDomDestino = codDom;
                    Remito.codDomDestinoSpecified = true;
                }
                else
                {
                    // For Item3 the destination field is omitted from the request entirely.
                    Remito.codDomDestinoSpecified = false;
                }
                VehiculoType Vehi = new VehiculoType()
                {
                    dominioVehiculo = vehiculo.PATCHA_,
                    dominioAcoplado = vehiculo.PATALO_,
                };

                // Both CUITs are stripped of dashes before conversion, and the driver's DNI_ field
                // supplies cuitConductor. The trip start date is the document header date, and the
                // distance is the fixed value 1.
                ViajeType Viaje = new ViajeType()
                {
                    cuitTransportista = FuncionesComunes.NNInt64(trans.CUIT_.Replace("-", "")),
                    cuitConductor = FuncionesComunes.NNInt64(chofer.DNI_.Replace("-", "")),
                    fechaInicioViaje = CNoC.Cab.FECHA_,
                    vehiculo = Vehi,
                    distanciaKm = 1
                };
                Remito.viaje = Viaje;

                Sistema ab = new Sistema(EN);
                // One goods entry per row of the document's product list, keyed by the internal
                // number; the array is sized to the row count so every row fills exactly one slot.
                DataTable dtBulto = ab.GetProductosRemitados(CNoC.Cab.NUMINT_);
                MercaderiaType[] mercRem = new MercaderiaType[dtBulto.Rows.Count];

                // The comma-separated list of leading product numbers that are sent by weight. It
                // comes from TEXTO1_ of the same lookup when that text is non-empty, and from the
                // built-in list otherwise.
                string StrProdTropa = EN.PH.Setear("REMCARNE" + CNoC.Codigo)
                                    && !string.IsNullOrEmpty(EN.PH.TEXTO1_)
                                    ? EN.PH.TEXTO1_ : "2,52,45,41,27,18,56";
                // i serves as the 1-based orden sent to the service, the line number in error
                // messages and, minus one, the array slot.
                int i = 1;
                foreach (DataRow item in dtBulto.Rows)
                {
                    MercaderiaType merc = new MercaderiaType();
                    var codTipoProd = FuncionesComunes.NNString(item["CODIGO"]);

                    // Every product code must contain a dot; the first one without it aborts the
                    // whole remito before submission and names the code and its line.
                    if (!codTipoProd.Contains("."))
                    {
                        throw new Exception(string.Format("El Producto {0} en línea {1}, no esta vinculado.", codTipoProd, i));
                    }
                    merc.orden = i;
                    merc.codTipoProd = codTipoProd;
                    // The part before the first dot picks the branch. With the built-in list,
                    // "52.10" gives 52, which is listed, so BULTOS is sent as kilos with tropa 1;
                    // "7.3" gives 7, which is not listed, so BULTOS is sent as unidades.
                    var codCarne = FuncionesComunes.NNInt32(codTipoProd.Split('.')[0]);
                    // Each item of the list is compared whole with the code.
                    if (Array.Exists(StrProdTropa.Split(','), s => s.Trim() == codCarne.ToString()))
                    {
                        merc.tropa = 1;
                        merc.tropaSpecified = true;
                        merc.kilos = FuncionesComunes.NNDecimal(item["BULTOS"]);
                        merc.kilosSpecified = true;
                    }
                    else
                    {
                        merc.unidades = FuncionesComunes.NNDecimal(item["BULTOS"]);
                        merc.unidadesSpecified = true;
                    }
                    mercRem[i - 1] = merc;
                    i += 1;
                }
                Remito.arrayMercaderias = mercRem;

                // The client and credentials are created only after the payload is complete, so
                // any validation error above never reaches the service.
                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };

                // In debug mode a MessageInspector is attached to the endpoint and the serialized
                // request is written to Comprobantes\XmlRemCarne.txt under LOCAL_PATH, overwriting
                // the previous file.
                if (ConDebug)
                {
                    wsRemCarne.Endpoint.EndpointBehaviors.Add(new MessageInspector());
                    File.WriteAllText(FuncionesComunes.LOCAL_PATH + @"\Comprobantes\XmlRemCarne.txt", ReturnSerializedXml(Remito));
                }

                // The document's internal number NUMINT_, as long, is sent as the request id.
                var respuesta = wsRemCarne.generarRemitoAsync(auth, (long)CNoC.Cab.NUMINT_, Remito).GetAwaiter().GetResult();

                RemitoReturnType repuesta = respuesta.generarRemitoReturn;

                if (ConDebug) File.WriteAllText(FuncionesComunes.LOCAL_PATH + @"\Comprobantes\XmlRemCarne-Resp.txt", ReturnSerializedXml(respuesta));

                // Item0 is the only result treated as success; any other result goes on to collect
                // messages and throw.
                if (repuesta.resultado == ResultadoSimpleType.Item0)
                {
                    // NRODES_ is overwritten with the authorization code, while OBSERV_ has the
                    // remito number and code appended with no separator, so a second successful
                    // run adds the text again.
                    CNoC.Cab.NRODES_ = repuesta.datosEmision.codAutorizacion.ToString();
                    CNoC.Cab.FECVEN_ = repuesta.datosEmision.fechaVencimiento;
                    CNoC.Cab.OBSERV_ += $"Rem:{repuesta.datosEmision.nroRemito} Cod:{repuesta.codRemito}";

                    if (ConDebug) FuncionesComunes.AppendStrFile(ArchLog, $"[{DateTime.Now:g}] - Remito_CAe Carne : {CNoC.Cab.COMPRO_}{CNoC.Cab.NROCOM_} - AutoRem: {CNoC.Cab.NRODES_}", 512);
                    // The returned QR is stored through AgregarImagen with kind 3 before the
                    // header is saved.
                    CNoC.AgregarImagen(repuesta.qr, 3);

                    // The method's return value is whatever the header save reports.
                    return CNoC.Cab.Modificar();
                }
                // Messages are appended to whatever NRODES_ already held, each as "|" plus the
                // message plus ";". Format errors use their code directly, while the other two
                // kinds call ToString on it.
                if (repuesta.arrayErroresFormato != null)
                {
                    foreach (var errorFormato in repuesta.arrayErroresFormato)
                    {
                        CNoC.Cab.NRODES_ = CNoC.Cab.NRODES_ + "|" + errorFormato.codigo + "-" + errorFormato.descripcion + ";";
                        HayError?.Invoke(errorFormato.codigo, errorFormato.codigo + "-" + errorFormato.descripcion);
                    }

                }

                if (repuesta.arrayErrores != null)
                {
                    foreach (var error in repuesta.arrayErrores)
                    {
                        CNoC.Cab.NRODES_ = $"{CNoC.Cab.NRODES_}|({error.codigo}) [{error.descripcion}];";
                        HayError?.Invoke(error.codigo.ToString(), $"({error.codigo}) [{error.descripcion}]");
                    }
                }

                if (repuesta.arrayObservaciones != null)
                {
                    foreach (var observ in repuesta.arrayObservaciones)
                    {
                        CNoC.Cab.NRODES_ = $"{CNoC.Cab.NRODES_}|({observ.codigo}) [{observ.descripcion}];";
                        HayError?.Invoke(observ.codigo.ToString(), $"({observ.codigo}) [{observ.descripcion}]");
                    }
                }

                // The accumulated NRODES_ text goes to the log and into the exception message
                // together with the voucher type and number.
                FuncionesComunes.AppendStrFile(ArchLog, $"[{DateTime.Now:g}] - Error Remito_CAe Carne : {CNoC.Cab.COMPRO_}{CNoC.Cab.NROCOM_} - Mensaje: {CNoC.Cab.NRODES_}", 512);
                throw new Exception("Comprobante " + CNoC.Cab.COMPRO_ + CNoC.Cab.NROCOM_ + " : " + CNoC.Cab.NRODES_ + "|");
                
            }
            catch (Exception ex)
            {
                // This catch also receives the exception thrown above for a rejection. In that
                // case HayError gets one more call with code "-1" and the combined text, and the
                // log gets a second line.
                HayError?.Invoke("-1", ex.Message);

                Comunes.FuncionesComunes.AppendStrFile(ArchLog, $"[{DateTime.Now:g}] - Error Remito_CAe Carne : {CNoC.Cab.COMPRO_}{CNoC.Cab.NROCOM_} - Mensaje: {ex.Message}", 512);

                // A bare throw rethrows with the original stack trace intact for the caller.
                throw;
            }
        }
        /// <summary>
        /// Lists the emitter category catalogue; only format errors and the categories themselves
        /// are appended, both formatted by AnalizarRespuesta.
        /// </summary>
        public string WSREMCARNE_GetCategoriaEmisor()
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Cosulta Tipos Categorias Emisor");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };

                var respuesta = wsRemCarne.consultarTiposCategoriaEmisorAsync(auth).GetAwaiter().GetResult();
                var result = respuesta.consultarCategoriasEmisorReturn;
                if (result.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(result.arrayErroresFormato));
                if (result.arrayCategoriasEmisor != null) lstrB.Append(AnalizarRespuesta(result.arrayCategoriasEmisor));

                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Same as the emitter catalogue, for receiver categories.
        /// </summary>
        public string WSREMCARNE_GetCategoriaReceptor()
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Cosulta Tipos Categorias Receptor");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };

                var respuesta = wsRemCarne.consultarTiposCategoriaReceptorAsync(auth).GetAwaiter().GetResult();
                var result = respuesta.consultarCategoriasReceptorReturn;
                if (result.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(result.arrayErroresFormato));
                if (result.arrayCategoriasReceptor != null) lstrB.Append(AnalizarRespuesta(result.arrayCategoriasReceptor));

                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Lists the domicile codes registered for nCuit, or for the instance CUIT when nCuit is 0.
        /// Authentication still represents the instance CUIT either way.
        /// </summary>
        public string WSREMCARNE_GetDomicilios(long nCuit = 0)
        {
            try
            {
                if(nCuit==0)
                    nCuit = CUIT;
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine($"=========> REMITO CARNE - Consulta Codigos Domicilios de Cuit {nCuit}");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };

                var respuesta = wsRemCarne.consultarCodigosDomicilioAsync(auth, nCuit).GetAwaiter().GetResult();
                var result = respuesta.consultarCodigosDomicilioReturn;
                if (result.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(result.arrayErroresFormato));
                if (result.arrayErrores != null) lstrB.Append(AnalizarRespuesta(result.arrayErrores));
                // Format errors, business errors and domiciles are appended in that order, each
                // only when its array is non-null.
                if (result.arrayDomicilios != null) lstrB.Append(AnalizarRespuesta(result.arrayDomicilios));

                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Lists the remito state catalogue, with format errors first when present.
        /// </summary>
        public string WSREMCARNE_GetEstados()
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Cosulta Tipos Estados Remitos");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };

                var respuesta = wsRemCarne.consultarTiposEstadoAsync(auth).GetAwaiter().GetResult();
                var result = respuesta.consultarTiposEstadoReturn;
                if (result.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(result.arrayErroresFormato));
                if (result.arrayTiposEstado != null) lstrB.Append(AnalizarRespuesta(result.arrayTiposEstado));

                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        /// <summary>
        /// Walks every meat group and makes one extra service call per group to list its types. It
        /// writes each type to the report and into AFIP_CORTES_REMITOS as well. Those table writes
        /// happen as the report is built, so a fault partway through keeps the rows already saved
        /// and returns only the message.
        /// </summary>
        public string WSREMCARNE_GetGruposCarne()
        {
            try
            {
                StringBuilder lstrB = new StringBuilder();
                lstrB.AppendLine("=========> REMITO CARNE - Cosulta Grupos - Tipo-Corte de Carne");
                lstrB.Append(ConectoConsultas());

                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                RemCarneServicePortTypeClient wsRemCarne = new RemCarneServicePortTypeClient(RemCarneServicePortTypeClient.EndpointConfiguration.RemCarneServiceSOAP, UrlService);

                AuthRequestType auth = new AuthRequestType
                {
                    token = StrTokenAut,
                    sign = StrSignAut,
                    cuitRepresentada = CUIT
                };

                var respuesta = wsRemCarne.consultarGruposCarneAsync(auth).GetAwaiter().GetResult();
                var result = respuesta.consultarGruposCarneReturn;
                if (result.arrayErroresFormato != null) lstrB.Append(AnalizarRespuesta(result.arrayErroresFormato));

                if (result.arrayGruposCarne != null)
                {
                    foreach (var itemGrupo in result.arrayGruposCarne)
                    {
                        // Group lines are unindented, and the errors and types below them are
                        // indented by two spaces under their group.
                        lstrB.AppendLine(itemGrupo.codigo+ "-" + itemGrupo.descripcion);
                        var respuesta_ = wsRemCarne.consultarTiposCarneAsync(auth,itemGrupo.codigo).GetAwaiter().GetResult();
                        var result_ = respuesta_.consultarTiposCarneReturn;
                        if (result_.arrayErroresFormato != null) 
                        {
                            foreach (var item in result_.arrayErroresFormato)
                            {
                                lstrB.AppendLine("  Error Formato:" + item.codigo + "-" + item.descripcion);
                            }
                        }
                        if (result_.arrayErrores != null)
                        {
                            foreach (var item in result_.arrayErrores)
                            {
                                lstrB.AppendLine($"  Error:{item.codigo}-{item.descripcion}");
                            }
                        }
                        if (result_.arrayTiposCarne != null)
                        {
                            foreach (var item in result_.arrayTiposCarne)
                            {
                                lstrB.AppendLine("  Tipo:" + item.codigo + "-" + item.descripcion);

                                // Upsert keyed by the type code: an existing row gets its
                                // description updated, otherwise a new row is added with the
                                // service's description.
                                AFIP_CORTES_REMITOS Cortes = new AFIP_CORTES_REMITOS(EN) { CODIGO_=item.codigo };
                                if (Cortes.Validar())
                                {
                                    Cortes.DESCRI_=item.descripcion;
                                    Cortes.Modificar();
                                }
                                else
                                {
                                    Cortes.DESCRI_ = item.descripcion;
                                    Cortes.Agregar();
                                }
                            }
                        }
                    }
                }
                return lstrB.ToString();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
        #endregion
    }
}
