/*
 * Requests, checks and looks up AFIP electronic-invoice authorizations (CAE) through the WSFEv1
 * SOAP client for the accounting entry held in CCon. WSFE_SendCAERequest_V1 loads the entry and
 * its lookup records, asks WSFE_UltimoNumero whether the entry is the next number in sequence,
 * maps its amounts into the request, sends it, and writes the returned CAE back to the record and
 * to CCon.Cab before saving. Other service operations have no client; each reports that through
 * SinCliente and returns false or an error text. Problems are reported through the HayError and
 * HayAviso events and written to ArchLog.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using SylaVel;
using Comunes;

namespace BE_Comprobantes
{
    /// <summary>
    /// Estado de un comprobante en el registro informativo del CAEA.
    /// </summary>
    public enum ESTADO_CAEA : short
    {
        /// <summary>
        /// Stored as short values from 0 to 2.
        /// </summary>
        Pendiente = 0,
        Informado = 1,
        Rechazado = 2
    }

    public static class Entidades
    {
    }

    /// <summary>
    /// Códigos de los avisos que se dan por HayAviso.
    /// </summary>
    public static class OtrosEventos
    {
        public static class AFIP
        {
            /// <summary>
            /// Passed as the first argument of HayAviso when WSFE_SendCAERequest_V1 gets an
            /// approved CAE.
            /// </summary>
            public const string ResultadoPositivo = "ResultadoPositivo";
        }
    }

    public partial class Cae
    {
        private static readonly Dictionary<Type, PropertyInfo[]> _typesCache = new Dictionary<Type, PropertyInfo[]>();

        /// <summary>
        /// Pide el CAE del comprobante de CCon al WSFEv1. Antes consulta el último autorizado: si
        /// el comprobante no es el siguiente, no lo envía. Con el CAE aprobado lo guarda en la
        /// cabecera (NROCAE_, FECCAE_, CAE_ID_).
        /// </summary>
        private bool WSFE_SendCAERequest_V1(bool soloXml)
        {
            // Each lookup is filled by setting its key field and then calling Validar.
            MOVCONTABLES com = new MOVCONTABLES(EN);
            COMPROBANTES ctaq = new COMPROBANTES(EN);
            CUENTAS ctCta = new CUENTAS(EN);
            TBL_COMPRO_IVA ctIva = new TBL_COMPRO_IVA(EN);
            IDENTIFICADORES ide = new IDENTIFICADORES(EN);
            MONEDAS mnd = new MONEDAS(EN);
            REGIVA regIva = new REGIVA(EN);
            try
            {
                com.ASIENT_ = CCon.Cab.ASIENT_;
                // If the entry cannot be loaded, the method returns false without raising
                // HayError.
                if (!com.Validar()) return false;
                ctaq.CODIGO_ = com.COMPRO_;
                ctaq.Validar();
                ctCta.NUMINT_ = com.NUMTIT_;
                ctCta.Validar();
                ctIva.CODCOM_ = ctaq.CODIGO_;
                // The letter is the last character of NROCOM_. Together with the voucher code, it
                // selects the AFIP voucher type. The exception thrown when no match is found is
                // caught below, so the caller gets false.
                ctIva.LETRA_ = FuncionesComunes.Right(com.NROCOM_, 1);
                if (!ctIva.Validar()) throw new Exception("No se encontró el Tipo de Comprobante " + ctaq.CODIGO_ + " de la letra " + FuncionesComunes.Right(com.NROCOM_, 1));

                // The point of sale is the first five characters of NROCOM_ read as an integer.
                // For example, "00003" gives 3.
                var cab = new WSFEv1.FECAECabRequest { CantReg = 1, CbteTipo = ctIva.CODIGO_, PtoVta = FuncionesComunes.NNInt32(FuncionesComunes.Left(com.NROCOM_, 5)) };

                // The request is sent only if AFIP's last authorized number is exactly CCon.Numero
                // - 1. For example, 1244 allows 1245. A failed query returns -1, which also stops
                // the request.
                int ultimo = WSFE_UltimoNumero(ctIva.CODIGO_, cab.PtoVta);
                if (ultimo == -1 || ultimo != CCon.Numero - 1)
                {
                    FuncionesComunes.WriteServiceLog(ArchLog, "Se espera el comprobante " + CCon.Numero + " y AFIP tiene el " + ultimo);
                    HayError?.Invoke("CAE", "Se espera el comprobante " + CCon.Numero + " y AFIP tiene el " + ultimo);
                    return false;
                }

                // The voucher number is the eight characters of NROCOM_ from position 6. It is
                // sent as both the first and last number of a one-voucher range.
                long nro = FuncionesComunes.NNInt64(FuncionesComunes.Mid(com.NROCOM_, 6, 8));
                var det = new WSFEv1.FECAEDetRequest
                {
                    CbteDesde = nro,
                    CbteHasta = nro,
                    CbteFch = com.FECHA_.ToString("yyyyMMdd"),
                    Concepto = new Sistema(EN).GetPrimerTipoProducto(com.ASIENT_)
                };
                // GetPrimerTipoProducto returning 0 falls back to concept 1, which is products, so
                // no service dates are needed.
                if (det.Concepto == 0) det.Concepto = 1;

                ide.NUMERO_ = ctCta.IDENTI_;
                ide.Validar();
                det.DocTipo = ide.CODIVA_;
                // Hyphens are removed from the CUIT before parsing. For example, "20-11111111-2"
                // becomes 20111111112.
                det.DocNro = (long)FuncionesComunes.Val(ctCta.CUIT_.Replace("-", ""));
                // Concepts above 1 require service dates. FECHA_ is used as the service start, and
                // FECVEN_ as both the service end and the payment due date.
                if (det.Concepto > 1)
                {
                    det.FchVtoPago = com.FECVEN_.ToString("yyyyMMdd");
                    det.FchServDesde = com.FECHA_.ToString("yyyyMMdd");
                    det.FchServHasta = com.FECVEN_.ToString("yyyyMMdd");
                }

                mnd.NUMERO_ = com.MONEDA_;
                mnd.Validar();
                det.MonId = mnd.CODIVA_;
                // Pesos always use rate 1. A zero rate for another currency is also forced to 1,
                // so the divisions below never divide by zero.
                det.MonCotiz = mnd.CODIVA_ == "PES" ? 1 : (double)com.TASA_;
                if (det.MonCotiz == 0) det.MonCotiz = 1;

                regIva.NUMERO_ = ctCta.REGIVA_;
                regIva.Validar();
                det.CondicionIVAReceptorId = regIva.CODIVA_;

                // Stored amounts are divided by the rate and rounded to two decimals. For example,
                // an IVA of 2100 at rate 100 is sent as 21.00.
                det.ImpIVA = Math.Round((double)(com.IVA1_ + com.IVA2_) / det.MonCotiz, 2);
                // For letter B, the non-taxed amount is added to the net and ImpTotConc is 0.
                // Other letters report the non-taxed amount separately in ImpTotConc.
                if (FuncionesComunes.Right(com.NROCOM_, 1) == "B")
                {
                    det.ImpNeto = Math.Round((double)(com.NETO1_ + com.NETO2_ + com.NOGRAB_) / det.MonCotiz, 2);
                    det.ImpTotConc = 0;
                }
                else
                {
                    det.ImpNeto = Math.Round((double)(com.NETO1_ + com.NETO2_) / det.MonCotiz, 2);
                    det.ImpTotConc = Math.Round((double)com.NOGRAB_ / det.MonCotiz, 2);
                }
                det.ImpTrib = Math.Round((double)(com.RETDGR_ + com.RETGAN_ + com.RETIVA_) / det.MonCotiz, 2);
                det.ImpTotal = Math.Round((double)com.TOTAL_ / det.MonCotiz, 2);

                // There is one VAT row for each rate with a non-zero tax amount, at most two. The
                // array is null rather than empty when there are none.
                var iva = new List<WSFEv1.AlicIva>();
                if (com.IVA1_ != 0) iva.Add(new WSFEv1.AlicIva { Id = CodigoAfipIva(com.ALICU1_), Importe = Math.Round((double)com.IVA1_ / det.MonCotiz, 2), BaseImp = Math.Round((double)com.NETO1_ / det.MonCotiz, 2) });
                if (com.IVA2_ != 0) iva.Add(new WSFEv1.AlicIva { Id = CodigoAfipIva(com.ALICU2_), Importe = Math.Round((double)com.IVA2_ / det.MonCotiz, 2), BaseImp = Math.Round((double)com.NETO2_ / det.MonCotiz, 2) });
                det.Iva = iva.Count > 0 ? iva.ToArray() : null;

                var tri = new List<WSFEv1.Tributo>();
                // Each non-zero withholding becomes a tribute with a fixed Id. Its base and rate
                // come from the matching DED fields.
                if (com.RETDGR_ != 0) tri.Add(new WSFEv1.Tributo { Id = 2, BaseImp = Math.Round((double)com.DEDNET_ / det.MonCotiz, 2), Importe = Math.Round((double)com.RETDGR_ / det.MonCotiz, 2), Alic = (double)com.DEDALI_ });
                if (com.RETGAN_ != 0) tri.Add(new WSFEv1.Tributo { Id = 3, BaseImp = Math.Round((double)com.DEDNE2_ / det.MonCotiz, 2), Importe = Math.Round((double)com.RETGAN_ / det.MonCotiz, 2), Alic = (double)com.DEDAL2_ });
                if (com.RETIVA_ != 0) tri.Add(new WSFEv1.Tributo { Id = 1, BaseImp = Math.Round((double)com.DEDNOG_ / det.MonCotiz, 2), Importe = Math.Round((double)com.RETIVA_ / det.MonCotiz, 2), Alic = (double)com.DEDPER_ });
                det.Tributos = tri.Count > 0 ? tri.ToArray() : null;

                var req = new WSFEv1.FECAERequest { FeCabReq = cab, FeDetReq = new[] { det } };
                var auth = new WSFEv1.FEAuthRequest { Cuit = CUIT, Token = StrTokenAut, Sign = StrSignAut };
                // In debug or XML-only mode, the request is serialized to FECAEReq.xml under
                // LOCAL_PATH. In XML-only mode the method returns true without contacting AFIP.
                if (ConDebug || soloXml)
                {
                    File.WriteAllText(FuncionesComunes.LOCAL_PATH + "FECAEReq.xml", ReturnSerializedXml(req));
                    if (soloXml) return true;
                }

                // The certificate callback is set process-wide on ServicePointManager, so it also
                // applies to any later HTTPS calls in the process. The async SOAP call is waited
                // on synchronously.
                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                var cliente = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);
                WSFEv1.FECAEResponse resultado = cliente.FECAESolicitarAsync(auth, req).GetAwaiter().GetResult().Body.FECAESolicitarResult;

                // Approval requires a header result of "A" and at least one detail. Only the first
                // detail is read.
                if (resultado.FeCabResp != null && resultado.FeCabResp.Resultado == "A" && resultado.FeDetResp != null && resultado.FeDetResp.Length > 0)
                {
                    WSFEv1.FECAEDetResponse r = resultado.FeDetResp[0];
                    com.NROCAE_ = r.CAE;
                    // The expiry date arrives as yyyyMMdd. Any other format throws, and the
                    // exception is handled by the catch below.
                    com.FECCAE_ = DateTime.ParseExact(r.CAEFchVto, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                    com.CAE_ID_ = (int)r.CbteDesde;
                    // The CAE is copied to CCon.Cab as well as com, so the in-memory entry matches
                    // the saved row. The method's result is the result of Modificar.
                    CCon.Cab.NROCAE_ = com.NROCAE_;
                    CCon.Cab.FECCAE_ = com.FECCAE_;
                    CCon.Cab.CAE_ID_ = com.CAE_ID_;
                    HayAviso?.Invoke(OtrosEventos.AFIP.ResultadoPositivo, "Obtuve CAE " + com.COMPRO_ + com.NROCOM_ + " nro CAE " + com.NROCAE_);
                    return com.Modificar();
                }

                // Observations, errors and events are each formatted as "code: message". Each one
                // is raised separately and all are joined into a single log line. If the response
                // has none, the log shows an empty reason list.
                var motivos = new List<string>();
                if (resultado.FeDetResp != null)
                    foreach (var d in resultado.FeDetResp.Where(x => x.Observaciones != null))
                        motivos.AddRange(d.Observaciones.Select(o => o.Code + ": " + o.Msg));
                if (resultado.Errors != null) motivos.AddRange(resultado.Errors.Select(e => e.Code + ": " + e.Msg));
                if (resultado.Events != null) motivos.AddRange(resultado.Events.Select(e => e.Code + ": " + e.Msg));
                foreach (string m in motivos) HayError?.Invoke("CAE", m);
                FuncionesComunes.WriteServiceLog(ArchLog, "Error pidiendo CAE para " + com.COMPRO_ + com.NROCOM_ + ": " + string.Join("; ", motivos));
                return false;
            }
            catch (Exception ex)
            {
                // This covers lookup failures, network errors and date parsing errors. If the
                // failure happens before the entry was loaded, the COMPRO_ and NROCOM_ fields may
                // be blank in the message.
                FuncionesComunes.WriteServiceLog(ArchLog, "El comprobante " + com.COMPRO_ + com.NROCOM_ + " intentó aprobar CAE: " + ex.Message);
                HayError?.Invoke("CAE", "El comprobante " + com.COMPRO_ + com.NROCOM_ + " intentó aprobar CAE: " + ex.Message);
                return false;
            }
        }

        /// <summary>
        /// Último número autorizado por el WSFEv1 para el tipo y punto de venta, o -1 con error.
        /// </summary>
        public int WSFE_UltimoNumero(short codCom, int ptoVta)
        {
            try
            {
                // On success the result is stored in UltimoNroConsultado, which the
                // WSREMCARNE_ConsultarUltimo overload with a ref parameter reads. Each service
                // error is raised with its AFIP code as the first argument. The method returns -1
                // if there is any error or exception.
                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                var cliente = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);
                var auth = new WSFEv1.FEAuthRequest { Cuit = CUIT, Token = StrTokenAut, Sign = StrSignAut };
                var r = cliente.FECompUltimoAutorizadoAsync(auth, ptoVta, codCom).GetAwaiter().GetResult().Body.FECompUltimoAutorizadoResult;
                if (r.Errors != null && r.Errors.Length > 0)
                {
                    foreach (var e in r.Errors) HayError?.Invoke(e.Code.ToString(), e.Msg);
                    return -1;
                }
                UltimoNroConsultado = r.CbteNro;
                return r.CbteNro;
            }
            catch (Exception ex)
            {
                HayError?.Invoke("CAE", "Último número autorizado: " + ex.Message);
                return -1;
            }
        }

        /// <summary>
        /// Always returns false, after raising HayError with the service name and the operation
        /// that cannot be performed.
        /// </summary>
        private bool SinCliente(string operacion)
        {
            HayError?.Invoke("CAE", "El servicio " + Servicio + " no tiene cliente para " + operacion);
            return false;
        }

        /// <summary>
        /// These operations have no service client. Each one reports that through SinCliente and
        /// returns false, null or an error text instead of contacting AFIP.
        /// </summary>
        private bool WSFEX_SendCAERequest_V1(bool soloXml) => SinCliente("FEXAuthorize");
        private bool WSLSP_SendCAERequest(bool soloXml) => SinCliente("generarLiquidacion");
        private bool WSLSP_SendCAERequestXArt(bool soloXml) => SinCliente("generarLiquidacion");
        private bool WSLSP_SendCAERequestAvicola(bool soloXml) => SinCliente("generarLiquidacionAvicola");
        private void WSLSP_ConsultaUltimo(int ptoVta, short codCom) => SinCliente("consultarUltimoNroComprobantePorPtoVta");
        public bool WSLSP_SendAjusteDeCredito() => SinCliente("generarAjuste");
        public bool WSLSP_SendAjusteDeCreditoAvicola() => SinCliente("generarAjusteAvicola");
        /// <summary>
        /// The error note is appended to the text the caller passed in, not substituted for it.
        /// </summary>
        public bool SePuedeAjustarLSP(ref string tex) { tex += " (ERROR) sin cliente de liquidación"; return SinCliente("consultarLiquidacionPorNroComprobante"); }
        public bool SePuedeAjustarLSPAvicola(ref string tex) { tex += " (ERROR) sin cliente de liquidación"; return SinCliente("consultarLiquidacionAvicolaPorNroComp"); }
        public string WSLSP_ConsultaCompro(short ptoVta, int nro, short codCom) { SinCliente("consultarLiquidacionPorNroComprobante"); return "(ERROR) sin cliente de liquidación"; }
        public string WSREMCARNE_ConsultaCompro(short ptoVta, int nro, short codCom, long cuit, DataTable dtArt, long cuitEmisor, long cuitReceptor) { SinCliente("consultarRemito"); return "(ERROR) sin cliente de remitos"; }
        public string WSREMCARNE_RegistrarRecepcion(long codRemito, string estado, ref bool ok) { ok = SinCliente("registrarRecepcion"); return "(ERROR) sin cliente de remitos"; }
        private CUENTAS WSPCI_ConsultarPersona(long cuitPersona, ref string strErr) { strErr = "Sin cliente del padrón"; SinCliente("getPersona"); return null; }
        public void WSPCI_Dummy() { }
        /// <summary>
        /// These overloads without parameters throw away the text built by the ref versions and
        /// return only the result.
        /// </summary>
        public bool SePuedeAjustarLSP() { string tex = ""; return SePuedeAjustarLSP(ref tex); }
        public bool SePuedeAjustarLSPAvicola() { string tex = ""; return SePuedeAjustarLSPAvicola(ref tex); }
        public string WSFE_ConsultaMonedas() { SinCliente("FEParamGetTiposMonedas"); return "(ERROR) sin cliente de parámetros"; }
        public string WSFE_ConsultaTiposCbte() { SinCliente("FEParamGetTiposCbte"); return "(ERROR) sin cliente de parámetros"; }
        public string WSFE_ConsultaTrubutos() { SinCliente("FEParamGetTiposTributos"); return "(ERROR) sin cliente de parámetros"; }
        public string WSFE_ConsultaOpcionales() { SinCliente("FEParamGetTiposOpcional"); return "(ERROR) sin cliente de parámetros"; }
        /// <summary>
        /// The issuer CUIT is passed both as the query CUIT and as the issuer, and the receptor is
        /// 0.
        /// </summary>
        public string WSREMCARNE_ConsultaCompro(short ptoVta, int nro, short codCom, long cuitEmisor, DataTable dtArt) => WSREMCARNE_ConsultaCompro(ptoVta, nro, codCom, cuitEmisor, dtArt, cuitEmisor, 0);
        /// <summary>
        /// These overloads fill in default values: page 1, state "1" and a null last argument.
        /// </summary>
        public string WSREMCARNE_ConsultaEmitidos(short ptoVta, short codCom, DateTime desde, DateTime hasta, int nroPag, string estado) => WSREMCARNE_ConsultaEmitidos(ptoVta, codCom, desde, hasta, nroPag, estado, null);
        public string WSREMCARNE_ConsultaEmitidos(short ptoVta, short codCom, DateTime desde, DateTime hasta, int nroPag) => WSREMCARNE_ConsultaEmitidos(ptoVta, codCom, desde, hasta, nroPag, "1", null);
        public string WSREMCARNE_ConsultaEmitidos(short ptoVta, short codCom, DateTime desde, DateTime hasta) => WSREMCARNE_ConsultaEmitidos(ptoVta, codCom, desde, hasta, 1, "1", null);
        /// <summary>
        /// ultNro comes from UltimoNroConsultado, so it holds whatever value was last stored there,
        /// not necessarily the result of this call.
        /// </summary>
        public string WSREMCARNE_ConsultarUltimo(int ptoVta, short codCom, ref long ultNro) { string r = WSREMCARNE_ConsultarUltimo(ptoVta, codCom); ultNro = UltimoNroConsultado; return r; }

        /// <summary>
        /// Consulta el comprobante en el WSFEv1: si AFIP lo tiene con el mismo IVA, copia su CAE y
        /// vencimiento al movimiento.
        /// </summary>
        public bool WSFE_TieneCAE(ref MOVCONTABLES mov, int numero, short codCom, int ptoVta)
        {
            try
            {
                ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                var cliente = new WSFEv1.ServiceSoapClient(WSFEv1.ServiceSoapClient.EndpointConfiguration.ServiceSoap, UrlService);
                var auth = new WSFEv1.FEAuthRequest { Cuit = CUIT, Token = StrTokenAut, Sign = StrSignAut };
                var r = cliente.FECompConsultarAsync(auth, new WSFEv1.FECompConsultaReq { CbteNro = numero, CbteTipo = codCom, PtoVta = ptoVta }).GetAwaiter().GetResult().Body.FECompConsultarResult;
                // A match needs a result and an exact double equality between the stored IVA total
                // and AFIP's ImpIVA. For example, 21 equals 21.0. The stored amount is not divided
                // by a rate here.
                if (r.ResultGet != null && (double)(mov.IVA1_ + mov.IVA2_) == r.ResultGet.ImpIVA)
                {
                    mov.NROCAE_ = r.ResultGet.CodAutorizacion;
                    mov.FECCAE_ = DateTime.ParseExact(r.ResultGet.FchVto, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture);
                    return true;
                }
                // When there is no match, errors go to HayError and events to HayAviso, each
                // tagged with its code, and the method returns false.
                if (r.Errors != null) foreach (var e in r.Errors) HayError?.Invoke(e.Code.ToString(), "Cod: " + e.Code + " - " + e.Msg);
                if (r.Events != null) foreach (var e in r.Events) HayAviso?.Invoke(e.Code.ToString(), "Cod: " + e.Code + " - " + e.Msg);
            }
            catch (Exception ex)
            {
                // Exceptions are only logged here, not raised through HayError, and the method
                // returns false.
                FuncionesComunes.WriteServiceLog(ArchLog, "Error: " + ex.Message);
            }
            return false;
        }
    }
}
