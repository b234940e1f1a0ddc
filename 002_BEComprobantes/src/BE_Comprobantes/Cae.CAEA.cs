/*
 * Calls the WSFEv1 SOAP service for CAEA codes: it queries or requests a CAEA for a period and
 * order, reads the maximum number of detail records per request, and reports a CAEA as having had
 * no movement. It also reads CAEA-enabled talonario rows from a Firebird table. Each service
 * method first calls ConectoConsultas, then builds the FEAuthRequest from the shared StrTokenAut,
 * StrSignAut and CUIT fields and sends it to UrlService. Replies that carry a CAEA are stored
 * through a CAEA entity: Validar looks up the row, then Agregar inserts it or Modificar updates
 * it. Problems are either returned as message text or raised through the HayError event.
 */
using SylaVel;
using Comunes;
using Dapper;
using System;
using System.Collections.Generic;
using System.Text;
using static BE_Comprobantes.Entidades;
using System.Linq;
using System.ServiceModel;
using SqlKata.Compilers;
using SqlKata;
using System.Data;

namespace BE_Comprobantes
{
    public partial class Cae : ICAE
    {
        /// <summary>
        /// Consulta un CAEA.
        /// </summary>
        /// <param name="Periodo">Formato AÑOMES</param>
        /// <param name="Orden">1 o 2 quincena</param>
        /// <returns>Mensaje con el resultado de la consulta</returns>
        public string WSFE_ConsultaCAEA(int Periodo, short Orden)
        {
            // Any exception is caught below, including a SOAP fault or a date string that fails to
            // parse, and only its message text is returned, so callers get a string and never a
            // thrown exception.
            try
            {
                var msg = new StringBuilder();
                msg.AppendLine("Consulta CAEA");
                // The text that ConectoConsultas returns is added to the output, and the auth
                // fields are read only after this call.
                msg.Append(ConectoConsultas());

                // ServicePointManager is static, so this callback applies to every later HTTPS
                // connection in the process, not only to this client.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                var service = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap,UrlService);
                var auth = new WSFEv1.FEAuthRequest
                {
                    Token = StrTokenAut,
                    Sign = StrSignAut,
                    Cuit = CUIT
                };
                // Blocking with GetAwaiter().GetResult() makes the method synchronous, and a
                // failure surfaces as the original exception rather than as an AggregateException.
                var response = service.FECAEAConsultarAsync(auth, Periodo, Orden).GetAwaiter().GetResult();
                if (response != null)
                {
                    var result = response.Body.FECAEAConsultarResult ;
                    // Errors and Events are both written to the message in the same format, and
                    // either array may be null.
                    if (result.Errors != null)
                    {
                        foreach (var error in result.Errors)
                        {
                            msg.AppendLine( string.Format("Error Code: {0}, Message: {1}", error.Code, error.Msg));
                        }
                    }
                    if (result.Events != null)
                    {
                        foreach (var evento in result.Events)
                        {
                            msg.AppendLine(string.Format("Error Code: {0}, Message: {1}", evento.Code, evento.Msg));
                        } 
                    }
                    // A null ResultGet or a Periodo of 0 means the reply holds no CAEA, so nothing
                    // is stored and only the error and event lines are returned.
                    if (result.ResultGet != null && result.ResultGet.Periodo > 0)
                    {
                        msg.AppendLine(string.Format("Periodo: {0}", result.ResultGet.Periodo));
                        msg.AppendLine(string.Format("Orden CAEA: {0}", result.ResultGet.Orden));
                        msg.AppendLine("CAEA: " + result.ResultGet.CAEA);
                        msg.AppendLine("FchProceso: " + result.ResultGet.FchProceso);
                        msg.AppendLine("FchVigDesde: " + result.ResultGet.FchVigDesde);
                        msg.AppendLine("FchVigHasta: " + result.ResultGet.FchVigHasta);
                        msg.AppendLine("FchTopeInf: " + result.ResultGet.FchTopeInf);
                        msg.AppendLine(string.Format("Observaciones: {0}", result.ResultGet.Observaciones));
                        
                        CAEA caeaobj = new CAEA(EN);
                        caeaobj.PERIODO_ = result.ResultGet.Periodo; caeaobj.ORDEN_ = result.ResultGet.Orden;
                        // A false result from Validar means no local row matches this Periodo and
                        // Orden, as WSFE_FECAEASinMovimientoInformarAsync treats it, so the row is
                        // inserted with Agregar; otherwise the else branch overwrites the stored
                        // fields with Modificar.
                        if (!caeaobj.Validar()) 
                        {
                            caeaobj.CAEA_ = result.ResultGet.CAEA;
                            // Validity dates arrive as yyyyMMdd text, for example "20260601",
                            // which becomes 1 June 2026 at 00:00; a malformed value throws
                            // FormatException, which the catch turns into the returned message
                            // before anything is saved.
                            caeaobj.FECDESDE_ = DateTime.ParseExact(result.ResultGet.FchVigDesde, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            caeaobj.FECHASTA_ = DateTime.ParseExact(result.ResultGet.FchVigHasta, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            caeaobj.FECTOPE_ = DateTime.ParseExact(result.ResultGet.FchTopeInf, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            // The processing stamp includes the time as yyyyMMddHHmmss, for
                            // example "20260531143000", which becomes 31 May 2026 14:30:00.
                            caeaobj.FECPROCESO_ = DateTime.ParseExact(result.ResultGet.FchProceso, "yyyyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture);
                            // Observations are flattened into "code - msg" pairs joined by "; ",
                            // so two items give "10 - A; 20 - B". When the array is null, OBSERVA_
                            // keeps whatever value it already had.
                            if (result.ResultGet.Observaciones != null) caeaobj.OBSERVA_ = string.Join("; ", result.ResultGet.Observaciones.Select(o => string.Format("{0} - {1}", o.Code, o.Msg)));
                            // The confirmation line appears only when Agregar returns true; a
                            // false result adds nothing to the message.
                            if (caeaobj.Agregar()) msg.AppendLine("CAEA guardado en base de datos.");
                        }
                        else
                        {
                            caeaobj.CAEA_ = result.ResultGet.CAEA;
                            caeaobj.FECDESDE_ = DateTime.ParseExact(result.ResultGet.FchVigDesde, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            caeaobj.FECHASTA_ = DateTime.ParseExact(result.ResultGet.FchVigHasta, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            caeaobj.FECTOPE_ = DateTime.ParseExact(result.ResultGet.FchTopeInf, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                            caeaobj.FECPROCESO_ = DateTime.ParseExact(result.ResultGet.FchProceso, "yyyyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture);
                            if (result.ResultGet.Observaciones != null) caeaobj.OBSERVA_ = string.Join("; ", result.ResultGet.Observaciones.Select(o => string.Format("{0} - {1}", o.Code, o.Msg)));
                            // The same fields are overwritten on the existing row, and the
                            // confirmation line appears only when Modificar returns true.
                            if (caeaobj.Modificar()) msg.AppendLine("CAEA guardado en base de datos.");
                        }
                    }
                }
                else { return "No se obtuvo respuesta de AFIP"; }
                return msg.ToString();
            }
            catch (Exception ex)
            {
                return ex.Message;
            }

        }
        /// <summary>
        /// Dapper maps the three selected columns by position onto the tuple fields pto, caea and
        /// orden.
        /// </summary>
        public List<(int pto, string caea, short orden)> GetTalonariosCAEA()
        {
            try
            {
                // Only rows whose tal_caea equals 1 are selected. SqlKata compiles the query for
                // Firebird and passes the value as a named binding to Dapper.
                Query query = new Query("talonari.fb").Select("tal_num", "tal_caea", "tal_orden").Where("tal_caea", 1);
                var Compiler1 = new FirebirdCompiler();
                var res1 = Compiler1.Compile(query);
                var dr = EN.DB.connection.Query<(int pto, string caea, short orden)>(res1.Sql, res1.NamedBindings);
                return dr.ToList();

            }
            catch (Exception ex)
            {
                // On failure the method logs, raises HayError if anyone subscribes, and returns
                // null rather than an empty list, so callers must check for null.
                FuncionesComunes.WriteLog(ex, "Cae.cs - GetTalonariosCAEA");
                HayError?.Invoke("Cae.cs - GetTalonariosCAEA", "Error al consultar talonarios CAEA: " + ex.Message);
                return null;
            }
        }

        /// <summary>
        /// The name ends in Async, but the method blocks on the service call and returns a finished
        /// string.
        /// </summary>
        public string WSFE_FECompTotXRequestAsync()
        {
            try
            {
                var msg = new StringBuilder();
                msg.AppendLine("Consulta cantidad de comprobantes por request");
                msg.Append(ConectoConsultas());

                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                var service = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);

                var auth = new WSFEv1.FEAuthRequest
                {
                    Token = StrTokenAut,
                    Sign = StrSignAut,
                    Cuit = CUIT
                };
                var response = service.FECompTotXRequestAsync(auth).GetAwaiter().GetResult();
                // A null response returns this fixed text, and the connection text gathered so far
                // is dropped.
                if (response == null) return "No se obtuvo respuesta de AFIP";
                var result = response.Body.FECompTotXRequestResult;
                if (result.Errors != null)
                {
                    foreach (var error in result.Errors)
                    {
                        msg.AppendLine(string.Format("Error Code: {0}, Message: {1}", error.Code, error.Msg));
                    }
                }
                if (result.Events != null)
                {
                    foreach (var evento in result.Events)
                    {
                        msg.AppendLine(string.Format("Error Code: {0}, Message: {1}", evento.Code, evento.Msg));
                    }
                }
                // MaxRegCAEA is set from RegXReq even when Errors were reported, so later code
                // that reads it sees whatever value the service returned.
                MaxRegCAEA=result.RegXReq;
                msg.AppendLine("Máxima cantidad de registros de detalle en un request: " + result.RegXReq.ToString());
                return msg.ToString();

            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }

        /// <summary>
        /// Returns true only when the service answers Resultado "A". Every other outcome returns
        /// false, and all of them except a null response also raise HayError.
        /// </summary>
        public bool WSFE_FECAEASinMovimientoInformarAsync(int Periodo, short Orden, int nPtoVta)
        {
            try
            {
                // ConectoConsultas runs before the auth fields are read.
                var msg = ConectoConsultas();

                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                var service = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);

                var auth = new WSFEv1.FEAuthRequest
                {
                    Token = StrTokenAut,
                    Sign = StrSignAut,
                    Cuit = CUIT
                };

                CAEA objcaea = new CAEA(EN);
                objcaea.PERIODO_ = Periodo; objcaea.ORDEN_ = Orden;
                // The service needs the CAEA code itself, which is taken from the local row for
                // this Periodo and Orden. With no such row, the method fails before calling the
                // service.
                if (!objcaea.Validar())
                {
                    HayError?.Invoke("Informe de CAEA sin movimiento", $"No se encontró el CAEA asociado al Periodo {Periodo}, Orden {Orden}. No se puede informar CAEA sin movimiento en este momento.");
                    return false;
                }
                var response = service.FECAEASinMovimientoInformarAsync(auth, nPtoVta, objcaea.CAEA_).GetAwaiter().GetResult();

                // A null response returns false without raising HayError, so the caller gets no
                // text about the failure.
                if (response == null) return false; 
                var result = response.Body.FECAEASinMovimientoInformarResult;
                // Errors and events are collected here. They go either into the stored
                // observations on success or into the HayError message on failure.
                var msgerr = new StringBuilder();
                if (result.Errors != null)
                {
                    foreach (var error in result.Errors)
                    {
                        msgerr.AppendLine(string.Format("Error Code: {0}, Message: {1}", error.Code, error.Msg));
                    }
                }
                
                if (result.Events != null)
                {
                    foreach (var evento in result.Events)
                    {
                        msgerr.AppendLine(string.Format("Error Code: {0}, Message: {1}", evento.Code, evento.Msg));
                    }
                }
                // Only the exact value "A" counts as acceptance; every other value takes the error
                // branch.
                if (result.Resultado == "A")
                {

                    msgerr.AppendLine($"CAEA sin movimiento informado para el CAEA {objcaea.CAEA_}/Periodo {Periodo}/Orden {Orden}.");
                    // The collected lines and the confirmation are appended to the existing
                    // OBSERVA_ text, and SINMOV_ marks the stored CAEA as reported without
                    // movement.
                    objcaea.OBSERVA_ += msgerr.ToString();
                    objcaea.SINMOV_=true;
                    // Once the service has accepted the report, the method returns true whether or
                    // not Modificar succeeds locally.
                    if (!objcaea.Modificar())
                        msgerr.AppendLine("Error al modificar los datos en la base local del CAEA sin movimiento informado");
                    return true;
                }
                else
                {
                    msgerr.AppendLine("Error al informar CAEA sin movimiento: " + result.Resultado);
                    HayError?.Invoke("Informe de CAEA sin movimiento", msgerr.ToString());
                    return false;

                }


            }
            catch (Exception ex)
            {
                // Exceptions are reported through HayError and turned into false, so this method
                // never throws to its caller.
                HayError?.Invoke("Informe de CAEA sin movimiento", $"Respueta de error al informar CAEA sin movimiento: {ex.Message}");
                return false;
            }
        }


        /// <summary>
        /// Solicita el CAEA para un periodo y orden específicos.
        /// </summary>
        /// <param name="Periodo">Periodo al que corresponde el CAEA, en formato AAAAMM (ej: 202606)</param>
        /// <param name="Orden">Orden del CAEA dentro del periodo (1 o 2)</param>
        /// <returns>Mensaje con el resultado de la solicitud</returns>
        public string WSFE_SolicitaCAEA(int Periodo, short Orden)
        {
            // Unlike WSFE_ConsultaCAEA, this method only inserts. When Validar finds an existing
            // row for the period and order, the row is left unchanged and only the reply text is
            // returned.
            try
            {
                var msg = new StringBuilder();
                // The text from ConectoConsultas is not added to the message here, so the output
                // starts with the service's errors and events.
                ConectoConsultas();

                System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

                var service = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);
                var auth = new WSFEv1.FEAuthRequest
                {
                    Token = StrTokenAut,
                    Sign = StrSignAut,
                    Cuit = CUIT
                };
                var response = service.FECAEASolicitarAsync(auth, Periodo, Orden).GetAwaiter().GetResult();
                // Returns a fixed text when there is no response, so the caller cannot tell it
                // apart from other message strings except by its content.
                if (response == null) return ("No se obtuvo respuesta de AFIP");

                var result = response.Body.FECAEASolicitarResult;
                if (result.Errors != null)
                {
                    foreach (var error in result.Errors)
                    {
                        msg.AppendLine(string.Format("Error Code: {0}, Message: {1}", error.Code, error.Msg));
                    }
                }
                if (result.Events != null)
                {
                    foreach (var evento in result.Events)
                    {
                        msg.AppendLine(string.Format("Error Code: {0}, Message: {1}", evento.Code, evento.Msg));
                    }
                }
                if (result.ResultGet != null && result.ResultGet.Periodo > 0)
                {
                    msg.AppendLine(string.Format("Periodo: {0}", result.ResultGet.Periodo));
                    msg.AppendLine(string.Format("Orden CAEA: {0}", result.ResultGet.Orden));
                    msg.AppendLine("CAEA: " + result.ResultGet.CAEA);
                    msg.AppendLine("FchProceso: " + result.ResultGet.FchProceso);
                    msg.AppendLine("FchVigDesde: " + result.ResultGet.FchVigDesde);
                    msg.AppendLine("FchVigHasta: " + result.ResultGet.FchVigHasta);
                    msg.AppendLine("FchTopeInf: " + result.ResultGet.FchTopeInf);
                    msg.AppendLine(string.Format("Observaciones: {0}", result.ResultGet.Observaciones));
                    CAEA caeaobj = new CAEA(EN);
                    caeaobj.PERIODO_ = result.ResultGet.Periodo; caeaobj.ORDEN_ = result.ResultGet.Orden;
                    // The row is stored only when Validar finds no local CAEA for this Periodo and
                    // Orden.
                    if (!caeaobj.Validar()) 
                    {
                        caeaobj.CAEA_ = result.ResultGet.CAEA;
                        caeaobj.FECDESDE_ = DateTime.ParseExact(result.ResultGet.FchVigDesde, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                        caeaobj.FECHASTA_ = DateTime.ParseExact(result.ResultGet.FchVigHasta, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                        caeaobj.FECTOPE_ = DateTime.ParseExact(result.ResultGet.FchTopeInf, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                        caeaobj.FECPROCESO_ = DateTime.ParseExact(result.ResultGet.FchProceso, "yyyyMMddHHmmss", System.Globalization.CultureInfo.InvariantCulture);
                        if (result.ResultGet.Observaciones != null) caeaobj.OBSERVA_ = string.Join("; ", result.ResultGet.Observaciones.Select(o => string.Format("{0} - {1}", o.Code, o.Msg)));
                        // The dates above are parsed before Agregar runs, so a bad date string
                        // leaves the database untouched and returns the exception message.
                        if (caeaobj.Agregar()) msg.AppendLine("CAEA guardado en base de datos.");
                    }
                }
                return msg.ToString();

            }
            catch(Exception ex)
            {
                return (ex.Message);
            }

        }





    }
}
