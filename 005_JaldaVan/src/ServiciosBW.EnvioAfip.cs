/*
 * Requests electronic authorization codes (CAE) from AFIP web services for pending accounting
 * movements and stores each answer back on the movement. The two batch methods share one sequence:
 * they log in through LoginTicket to get a token and sign, then set a process-wide certificate
 * callback. For each row of the incoming table they load the movement and its related records by
 * key, build a request, call the service, and write the CAE and its expiry date, or the error
 * text, into the movement before saving it. YaTieneCAE_wsfev1 looks up a voucher that may already
 * be registered with WSFEv1. CodigoAfipIva turns a VAT rate into the code the MTXCA requests use.
 */
using System;
using System.Data;
using System.Net;
using System.Net.Security;
using JaldaVan.ServiciosEncriptados;
using WSFEXv1;
using JaldaVan.WSMTXCA;
using SylaVel;
using Comunes;
using UtilData;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        #region "Metodos web service AFIP"

        /// <summary>
        /// Authorizes export vouchers through the FEX service, one movement per row of dt, keyed by
        /// its ASIENT_ column. A failed login is rethrown and stops the whole batch. A failure on
        /// one row is only logged, so the remaining rows are still sent. Each row's outcome is
        /// saved on its movement, in NROCAE_ and FECCAE_.
        /// </summary>
        public void SendCAERequestFEXV1(DataTable dt,
                                  string strUrlWsaaWsdl, string strIdServicioNegocio, string strRutaCertSigner,
                                  string strUrlWsdlWsfe, string strCuit, Entorno EN, bool blnVerboseMode = false)
        {
            LoginTicket objTicketResponse = null;
            var strTokenAut = "";
            var strSignAut = "";

            Service workingService;
            ClsFEXAuthRequest lclauth;
            ClsFEXRequest lclfex;

            MOVCONTABLES Mov;
            COMPROBANTES Com;
            CUENTAS Cta;
            LOCALIDADES Loc;
            PAISES Pai;
            TBL_COMPRO_IVA CIP;
            MONEDAS Mon;
            FORPAGOS FPa;
            DETMOVCONTABLES DMv;
            ARTICULOS Art;
            UNIDADES Uni;

            try
            {
                // Verbose mode writes the login parameters to the CAE log before the login, so a
                // failed login can be traced back to its inputs.
                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strIdServicioNegocio: " + strIdServicioNegocio + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Wsdl de Wsaa: " + strUrlWsaaWsdl + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Para certificado: " + strRutaCertSigner + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Modo verbose: " + blnVerboseMode + "\r\n", false);
                }

                objTicketResponse = new LoginTicket();

                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Realizando login...\r\n", false);
                }
                // Realizar login
                objTicketResponse.ObtenerLoginTicketResponse(strIdServicioNegocio, strUrlWsaaWsdl, strRutaCertSigner, blnVerboseMode, strCuit, "");

                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Respuesta del WSAA:\r\n", false);
                    // Token and Sign are logged only as "***" or empty, so the log shows whether
                    // they came back without holding the credentials.
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Token: " + (string.IsNullOrEmpty(objTicketResponse.Token) ? "" : "***") + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Sign: " + (string.IsNullOrEmpty(objTicketResponse.Sign) ? "" : "***") + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "GenTime: " + FuncionesComunes.NNString(objTicketResponse.GenerationTime) + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ExpTime: " + FuncionesComunes.NNString(objTicketResponse.ExpirationTime) + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Servicio: " + objTicketResponse.Service + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Valor Unico de Requerimiento: " + objTicketResponse.UniqueId.ToString() + "\r\n", false);
                }

                strTokenAut = objTicketResponse.Token;
                strSignAut = objTicketResponse.Sign;
            }
            catch (Exception excepcionAlObtenerTicket)
            {
                FuncionesComunes.WriteServiceLog(ArchLogCAE, "***EXCEPCION***:\r\n" + excepcionAlObtenerTicket.Message + "\r\n", false);

                // Without a token and sign no voucher can be authorized, so the exception ends the
                // call before any movement is read or changed.
                throw;
            }

            // Configuración del WS de Factura Electrónica
            workingService = new Service { Url = strUrlWsdlWsfe };

            // The auth header is built once and reused for every row. long.Parse throws a
            // FormatException if strCuit holds anything but an integer, and that happens outside
            // the login try block.
            lclauth = new ClsFEXAuthRequest { Cuit = long.Parse(strCuit), Token = strTokenAut, Sign = strSignAut };
            // One request object is created here and refilled for each row, not rebuilt.
            lclfex = new ClsFEXRequest();

            // ServicePointManager is static, so this callback applies to every later HTTPS
            // connection in the application domain, not only to this service.
            ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

            // The entity objects are bound to EN and reused for every row. Each lookup sets a key
            // field and then calls Validar to load the matching record.
            Mov = new MOVCONTABLES(EN);
            Com = new COMPROBANTES(EN);
            Cta = new CUENTAS(EN);
            Loc = new LOCALIDADES(EN);
            Pai = new PAISES(EN);
            CIP = new TBL_COMPRO_IVA(EN);
            Mon = new MONEDAS(EN);
            FPa = new FORPAGOS(EN);
            DMv = new DETMOVCONTABLES(EN);
            Art = new ARTICULOS(EN);
            Uni = new UNIDADES(EN);

            foreach (DataRow row in dt.Rows)
            {
                try
                {
                    // If Validar finds no movement for this ASIENT_, the row is skipped with
                    // nothing written to the log.
                    Mov.ASIENT_ = FuncionesComunes.NNInt32(row["ASIENT_"]);
                    if (Mov.Validar())
                    {
                        Com.CODIGO_ = Mov.COMPRO_;
                        // The result of Com.Validar is ignored, so the lookup below uses whatever
                        // Com holds after the call.
                        Com.Validar();

                        Cta.NUMINT_ = Mov.NUMTIT_;
                        Cta.Validar();

                        // A CAE_ID_ of 0 means this movement has never been sent. Otherwise the
                        // stored id is sent again, so a resend reuses the id it already has.
                        if (Mov.CAE_ID_ == 0)
                        {
                            Mov.CAE_ID_ = EN.DB.Gen_ID("GEN_MOVCONTABLES_CAE_ID", 1);
                            if (Mov.CAE_ID_ < 1)
                            {
                                throw new Exception("No se pudo obtener el ID para el CAE.");
                            }
                            else
                            {
                                // Se asigna un id del generador y no un número ya que no se quieren saltos de ningún tipo por posibles errores.
                                lclfex.Id = Mov.CAE_ID_;
                                // The new id is saved before the service is called. If the call
                                // later fails, the next run finds a non-zero CAE_ID_ and sends the
                                // same id instead of drawing a new one.
                                if (!Mov.Modificar())
                                {
                                    throw new Exception("No se pudo actualizar el movimiento contable.");
                                }
                            }
                        }
                        else
                        {
                            lclfex.Id = Mov.CAE_ID_;
                        }

                        CIP.CODCOM_ = Com.CODIGO_;
                        // The voucher letter is the last character of NROCOM_. The pair of voucher
                        // code and letter is looked up in TBL_COMPRO_IVA to get the type code sent
                        // to the service. If there is no match, the exception below is caught by
                        // the row's handler and the row is skipped.
                        CIP.LETRA_ = FuncionesComunes.Right(Mov.NROCOM_, 1);
                        if (CIP.Validar())
                        {
                            lclfex.Cbte_Tipo = CIP.CODIGO_;
                        }
                        else
                        {
                            throw new Exception("No se pudo encontrar asociación para tipo de comprobante " + Com.CODIGO_ + " y letra " + FuncionesComunes.Right(Mov.NROCOM_, 1));
                        }

                        // The date is sent as text in yyyyMMdd form, with no separators.
                        lclfex.Fecha_cbte = Mov.FECHA_.ToString("yyyyMMdd");
                        // NROCOM_ holds the point of sale in its first four characters and the
                        // voucher number in the eight characters that start at the fifth. For
                        // example, "000300001234A" gives point of sale 3, number 1234 and letter
                        // A.
                        lclfex.Punto_vta = FuncionesComunes.NNInt16(FuncionesComunes.Left(Mov.NROCOM_, 4));
                        lclfex.Cbte_nro = FuncionesComunes.NNInt64(FuncionesComunes.Mid(Mov.NROCOM_, 5, 8));

                        if (blnVerboseMode)
                        {
                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Procesando comprobante nro. " + Mov.COMPRO_ + "-" + Mov.NROCOM_ + "...\r\n", false);
                        }

                        // EN.DB carries its parameters between queries, so they are cleared before
                        // NUMTIT_ is bound. Otherwise parameters from earlier queries would be
                        // left in place.
                        EN.DB.ClearAllParameters();
                        EN.DB.AddParameter("NUMTIT_", Mov.NUMTIT_);
                        // Tipo_expo comes from the CODAFI column of the country linked to the
                        // client whose NUMINT_ is the movement's NUMTIT_.
                        lclfex.Tipo_expo = FuncionesComunes.NNInt16(EN.DB.GetNumber("SELECT CODAFI FROM CLIENTES L INNER JOIN PAISES P ON L.PAIS_ = P.NUMERO_ WHERE NUMINT_ = @NUMTIT_"));
                        Loc.NUMERO_ = Cta.LOCALI_;
                        Loc.Validar();
                        Pai.NUMERO_ = Loc.PAIS_;
                        Pai.Validar();
                        lclfex.Permisos = null;
                        // For types 20 and 21, and for type 19 when Tipo_expo is 2, the permit
                        // flag is sent empty. The | and & operators here evaluate every operand,
                        // which only matters for speed.
                        if (lclfex.Cbte_Tipo == 20 | lclfex.Cbte_Tipo == 21 | (lclfex.Tipo_expo == 2 & lclfex.Cbte_Tipo == 19))
                        {
                            lclfex.Permiso_existente = "";
                        }
                        else if (FuncionesComunes.Len(Cta.TEXTO2_) > 1)
                        {
                            // A TEXTO2_ longer than one character is treated as a permit id. It is
                            // sent as the only permit, with the destination country's CODAFI_
                            // code.
                            lclfex.Permiso_existente = "S";
                            Permiso[] permiso = null;
                            // Resizing a null array creates a new array of that length, here one
                            // element.
                            Array.Resize(ref permiso, 1);
                            permiso[0] = new Permiso { Id_permiso = Cta.TEXTO2_, Dst_merc = Pai.CODAFI_ };
                            lclfex.Permisos = permiso;
                        }
                        else
                        {
                            lclfex.Permiso_existente = "N";
                        }
                        lclfex.Dst_cmp = Pai.CODAFI_;
                        lclfex.Cliente = Cta.NOMBRE_;
                        // Dashes are removed so that a CUIT written in its usual dashed form can
                        // be read as a number.
                        lclfex.Cuit_pais_cliente = FuncionesComunes.NNInt64(Cta.CUIT_.Replace("-", ""));
                        // The address is joined from trimmed street, barrio, town and country
                        // names, separated by single spaces.
                        lclfex.Domicilio_cliente = FuncionesComunes.Trim(Cta.DOMICI_) + " " + FuncionesComunes.Trim(Cta.BARRIO_) + " " + FuncionesComunes.Trim(Loc.NOMBRE_) + " " + FuncionesComunes.Trim(Pai.NOMBRE_);
                        Mon.NUMERO_ = Mov.MONEDA_;
                        Mon.Validar();
                        lclfex.Moneda_Id = Mon.CODIVA_;
                        lclfex.Moneda_ctz = Mov.TASA_;
                        // The total is converted into the voucher currency by dividing by the
                        // exchange rate. For example, TOTAL_ 1000 at TASA_ 200 gives 5.
                        lclfex.Imp_total = Mov.TOTAL_ / Mov.TASA_;
                        // The payment method is sent only for type 19, and Incoterms (from the
                        // account's TEXTO1_) only when Tipo_expo is also 1.
                        if (lclfex.Cbte_Tipo == 19)
                        {
                            FPa.NUMERO_ = Mov.FORPAG_;
                            FPa.Validar();
                            lclfex.Forma_pago = FPa.NOMBRE_;
                            if (lclfex.Tipo_expo == 1)
                            {
                                lclfex.Incoterms = Cta.TEXTO1_;
                            }
                        }
                        lclfex.Idioma_cbte = 1;

                        // Proceso Items
                        Item[] items = null;
                        int i = 0;

                        // If the movement has no detail rows, items stays null and the request is
                        // sent without items.
                        DMv.Consultar(DMv.dt, "SELECT * FROM DETMOVCONTABLES WHERE ASIENT_ = " + Mov.ASIENT_);
                        if (DMv.dt.Rows.Count > 0)
                        {
                            foreach (DataRow rowDetalle in DMv.dt.Rows)
                            {
                                DMv.SetProperty(rowDetalle);
                                // The array grows by one element per detail row. Array.Resize
                                // copies the existing elements into the new array each time.
                                Array.Resize(ref items, i + 1);
                                // The unit price is the discounted price converted into the
                                // voucher currency. For example, PREUNI_ 100, DESCUE_ 10 and TASA_
                                // 2 give 100 × 0.9 / 2 = 45. The discount is built into the price,
                                // which is why the bonus is 0.
                                items[i] = new Item
                                {
                                    Pro_codigo = DMv.CODART_,
                                    Pro_ds = DMv.DESCRI_,
                                    Pro_precio_uni = Math.Round(DMv.PREUNI_ * (1 - (DMv.DESCUE_ / 100)) / Mov.TASA_, 6),
                                    Pro_qty = Math.Round(DMv.CANTID_, 6),
                                    Pro_bonificacion = 0
                                };
                                // The line total is taken from the already rounded unit price. For
                                // example, 3 units at 45 give 135.
                                items[i].Pro_total_item = Math.Round(DMv.CANTID_ * items[i].Pro_precio_uni, 2);

                                Art.CODIGO_ = DMv.CODART_;
                                // The unit of measure is filled only when both the article and its
                                // unit are found. Otherwise Pro_umed is left at its default.
                                if (Art.Validar())
                                {
                                    Uni.NUMERO_ = Art.UNIDAD_;
                                    if (Uni.Validar())
                                    {
                                        items[i].Pro_umed = Uni.REGIVA_;
                                    }
                                }

                                i++;
                            }
                        }

                        // The request is sent right after this point. The result is then read from
                        // FEXResultAuth, and if that is missing, from the error and event fields.
                        lclfex.Items = items;

                        // Invocar al método FEXAuthorize
                        FEXResponseAuthorize resultado = workingService.FEXAuthorize(lclauth, lclfex);

                        // A non-null FEXResultAuth counts as an answer carrying a CAE. Its Cae and
                        // expiry date are stored even when observations come back.
                        if (resultado.FEXResultAuth != null)
                        {
                            Mov.NROCAE_ = resultado.FEXResultAuth.Cae;
                            // Fch_venc_Cae is split as text: year from the first four characters,
                            // month from the fifth and sixth, day from the last two.
                            Mov.FECCAE_ = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Left(resultado.FEXResultAuth.Fch_venc_Cae, 4))),
                                                       FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Mid(resultado.FEXResultAuth.Fch_venc_Cae, 5, 2))),
                                                       FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Right(resultado.FEXResultAuth.Fch_venc_Cae, 2))));
                            // Volcar Resultado de la Autorizacion

                            if (resultado.FEXResultAuth.Motivos_Obs != null)
                            {
                                // When observations are present, the voucher is logged as not
                                // approved, but the CAE copied above is still saved.
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "" + Mov.COMPRO_ + Mov.NROCOM_ + " - NO APROBADO  . Motivos: " + resultado.FEXResultAuth.Motivos_Obs + "\r\n", false);
                            }
                            if (blnVerboseMode)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "El comprobante " + Mov.COMPRO_ + Mov.NROCOM_ + " fue asignado al CAE Nro:  " + Mov.NROCAE_ + "\r\n", false);
                            }
                        }
                        else
                        {
                            // Without a result, NROCAE_ receives "(AFIP) " followed by the error
                            // and event codes and messages, each ending in "|". The text is saved
                            // like a CAE, so the movement records why it failed.
                            Mov.NROCAE_ = "(AFIP) ";
                            if (resultado.FEXErr != null)
                            {
                                Mov.NROCAE_ += " [" + resultado.FEXErr.ErrCode + "] " + resultado.FEXErr.ErrMsg + "|";
                            }
                            if (resultado.FEXEvents != null)
                            {
                                Mov.NROCAE_ += " [" + resultado.FEXEvents.EventCode + "] " + resultado.FEXEvents.EventMsg + "|";
                            }

                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "El comprobante " + Mov.COMPRO_ + Mov.NROCOM_ + " fue asignado problema CAE Nro: " + Mov.NROCAE_ + "\r\n", false);
                        }

                        // Se valida que CAE no supere la longitud definida.
                        Mov.NROCAE_ = FuncionesComunes.Left(Mov.NROCAE_, 512);
                        // The movement is saved whether it was authorized or rejected. A failed
                        // save throws and is logged by the row's handler.
                        if (!Mov.Modificar())
                        {
                            throw new Exception("Error al modificar el CAE en el movimiento contable.");
                        }
                    }
                }
                catch (Exception excepcionAlInformar)
                {
                    // The log line uses Mov's current fields, which belong to the row being
                    // processed if the failure came after Mov.Validar.
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "***EXCEPCION para el Comprobante: " + Mov.COMPRO_ + Mov.NROCOM_ + "***:" + excepcionAlInformar.Message, false);
                }
            }
        }

        /// <summary>
        /// Authorizes domestic vouchers with item detail through MTXCA, one movement per row of dt,
        /// keyed by ASIENT_. Login, logging, saving and failure handling follow the FEX method, but
        /// the request carries document data, amounts, VAT subtotals and per-item VAT. Success is
        /// judged from the result code the service returns.
        /// </summary>
        public void SendCAERequestMTX(DataTable dt, 
                                      string strUrlWsaaWsdl, string strIdServicioNegocio, string strRutaCertSigner, 
                                      string strUrlWsdlWsfe, string strCuit, Entorno EN, bool blnVerboseMode = false)
        {
            LoginTicket objTicketResponse = null;

            var strTokenAut = "";
            var strSignAut = "";

            MTXCAService workingService;
            AuthRequestType lclauth;
            ComprobanteType comprobanteEmitido;

            MOVCONTABLES Mov;
            COMPROBANTES Com;
            CUENTAS Cta;
            DETMOVCONTABLES DMv;
            ARTICULOS Art;
            UNIDADES Uni;
            TBL_COMPRO_IVA CIP;
            IDENTIFICADORES Ide;
            MONEDAS Mon;

            try
            {
                // Verbose mode logs the login parameters here, as the FEX method does.
                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strIdServicioNegocio: " + strIdServicioNegocio + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Wsdl de Wsaa: " + strUrlWsaaWsdl + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Para certificado: " + strRutaCertSigner + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Modo verbose: " + blnVerboseMode + "\r\n", false);
                }

                objTicketResponse = new LoginTicket();
                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Realizando login...\r\n", false);
                }
                // Realizar login
                objTicketResponse.ObtenerLoginTicketResponse(strIdServicioNegocio, strUrlWsaaWsdl, strRutaCertSigner, blnVerboseMode, strCuit, "");

                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Respuesta del WSAA:\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Token: " + (string.IsNullOrEmpty(objTicketResponse.Token) ? "" : "***") + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Sign: " + (string.IsNullOrEmpty(objTicketResponse.Sign) ? "" : "***") + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "GenTime: " + FuncionesComunes.NNString(objTicketResponse.GenerationTime) + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ExpTime: " + FuncionesComunes.NNString(objTicketResponse.ExpirationTime) + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Servicio: " + objTicketResponse.Service + "\r\n", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Valor Unico de Requerimiento: " + objTicketResponse.UniqueId.ToString() + "\r\n", false);
                }
                strTokenAut = objTicketResponse.Token;
                strSignAut = objTicketResponse.Sign;
            }
            catch (Exception excepcionAlObtenerTicket)
            {
                FuncionesComunes.WriteServiceLog(ArchLogCAE, "***EXCEPCION***:\r\n" + excepcionAlObtenerTicket.Message + "\r\n", false);
                // A login failure ends the batch before any movement is read.
                throw;
            }

            // Configuración del WS de Factura Electrónica
            workingService = new MTXCAService { Url = strUrlWsdlWsfe };

            // The auth header is shared by all rows. long.Parse throws if strCuit is not an
            // integer.
            lclauth = new AuthRequestType { cuitRepresentada = long.Parse(strCuit), token = strTokenAut, sign = strSignAut };
            // One voucher object is reused for every row. Fields a row does not assign stay as
            // they were.
            comprobanteEmitido = new ComprobanteType();

            // This sets the same process-wide ServicePointManager callback as the FEX method.
            ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;

            Mov = new MOVCONTABLES(EN);
            Com = new COMPROBANTES(EN);
            Cta = new CUENTAS(EN);
            DMv = new DETMOVCONTABLES(EN);
            Art = new ARTICULOS(EN);
            Uni = new UNIDADES(EN);
            CIP = new TBL_COMPRO_IVA(EN);
            Ide = new IDENTIFICADORES(EN);
            Mon = new MONEDAS(EN);

            foreach (DataRow row in dt.Rows)
            {
                try
                {
                    Mov.ASIENT_ = FuncionesComunes.NNInt32(row["ASIENT_"]);
                    if (Mov.Validar())
                    {
                        Com.CODIGO_ = Mov.COMPRO_;
                        Com.Validar();

                        Cta.NUMINT_ = Mov.NUMTIT_;
                        Cta.Validar();

                        CIP.CODCOM_ = Com.CODIGO_;
                        // CIP.LETRA_ is kept after this lookup and decides, further down, whether
                        // item prices exclude or include VAT.
                        CIP.LETRA_ = FuncionesComunes.Right(Mov.NROCOM_, 1);
                        if (CIP.Validar())
                        {
                            comprobanteEmitido.codigoTipoComprobante = CIP.CODIGO_;
                        }
                        else
                        {
                            throw new Exception("No se pudo encontrar asociación para tipo de comprobante " + Com.CODIGO_ + " y letra " + FuncionesComunes.Right(Mov.NROCOM_, 1));
                        }

                        // Point of sale and number are split from NROCOM_ the same way as in the
                        // FEX method: four characters, then eight starting at the fifth.
                        comprobanteEmitido.numeroPuntoVenta = FuncionesComunes.NNInt16(FuncionesComunes.Left(Mov.NROCOM_, 4));
                        comprobanteEmitido.numeroComprobante = FuncionesComunes.NNInt64(FuncionesComunes.Mid(Mov.NROCOM_, 5, 8));

                        comprobanteEmitido.fechaEmision = Mov.FECHA_;
                        // XmlSerializer leaves out value-type fields whose matching Specified flag
                        // is false, so each optional value sent also needs its flag set to true.
                        comprobanteEmitido.fechaEmisionSpecified = true;

                        // The document type code comes from the account's identifier record. The
                        // document number is the CUIT with its dashes removed.
                        Ide.NUMERO_ = Cta.IDENTI_;
                        Ide.Validar();
                        comprobanteEmitido. codigoTipoDocumentoSpecified = true;
                        comprobanteEmitido.codigoTipoDocumento = Ide.CODIVA_;
                        comprobanteEmitido.numeroDocumentoSpecified = true;
                        comprobanteEmitido.numeroDocumento = FuncionesComunes.NNInt64(FuncionesComunes.Val(Cta.CUIT_.Replace("-", "")));
                        // Taxed is NETO1_ + NETO2_, and the subtotal adds NOGRAB_. For example,
                        // 100 + 50 taxed and 20 untaxed give a subtotal of 170.
                        comprobanteEmitido.importeGravado = Mov.NETO1_ + Mov.NETO2_;
                        comprobanteEmitido.importeNoGravado = Mov.NOGRAB_;
                        comprobanteEmitido.importeSubtotal = Mov.NETO1_ + Mov.NETO2_ + Mov.NOGRAB_;
                        comprobanteEmitido.importeTotal = Mov.TOTAL_;
                        // Zero amounts are left out of the request because their Specified flag is
                        // set only when the value is not 0.
                        comprobanteEmitido.importeGravadoSpecified = comprobanteEmitido.importeGravado != 0;
                        comprobanteEmitido.importeNoGravadoSpecified = Mov.NOGRAB_ != 0;
                        Mon.NUMERO_ = Mov.MONEDA_;
                        Mon.Validar();
                        comprobanteEmitido.codigoMoneda = Mon.CODIVA_;
                        comprobanteEmitido.cotizacionMoneda = Mov.TASA_;
                        comprobanteEmitido.observaciones = Mov.OBSERV_;

                        comprobanteEmitido.codigoConcepto = 1;

                        // The VAT array is reset for each row, so the previous row's subtotals are
                        // not resent when this movement has no VAT.
                        comprobanteEmitido.arraySubtotalesIVA = null;
                        // Each non-zero VAT amount becomes one subtotal, with its rate turned into
                        // a code. With only IVA2_ non-zero, the array has one element at index 0.
                        // With both non-zero, IVA2_ goes to index 1.
                        if (Mov.IVA1_ != 0 | Mov.IVA2_ != 0)
                        {
                            SubtotalIVAType[] iva = null;
                            if (Mov.IVA1_ != 0)
                            {
                                Array.Resize(ref iva, 1);
                                iva[0] = new SubtotalIVAType { codigo = CodigoAfipIva(EN, Mov.ALICU1_), importe = Mov.IVA1_ };
                            }
                            if (Mov.IVA2_ != 0)
                            {
                                Array.Resize(ref iva, iva == null ? 1 : 2);
                                iva[iva.Length - 1] = new SubtotalIVAType { codigo = CodigoAfipIva(EN, Mov.ALICU2_), importe = Mov.IVA2_ };
                            }
                            comprobanteEmitido.arraySubtotalesIVA = iva;
                        }

                        // Proceso Items
                        DMv.Consultar(DMv.dt, "SELECT * FROM DETMOVCONTABLES WHERE ASIENT_ = " + Mov.ASIENT_);
                        // arrayItems is replaced only when detail rows exist.
                        if (DMv.dt.Rows.Count > 0)
                        {
                            ItemType[] items = null;
                            int i = 0;
                            foreach (DataRow rowDetalle in DMv.dt.Rows)
                            {
                                DMv.SetProperty(rowDetalle);
                                Array.Resize(ref items, i + 1);
                                // Each item starts with unidadesMtx set to 1.
                                items[i] = new ItemType { unidadesMtx = 1, unidadesMtxSpecified = true };

                                Art.CODIGO_ = DMv.CODART_;
                                if (Art.Validar())
                                {
                                    // codigoMtx is set only when the article exists.
                                    items[i].codigoMtx = Art.CODMTX_;
                                }

                                items[i].codigo = Art.CODIGO_;
                                items[i].descripcion = DMv.DESCRI_;
                                items[i].cantidad = DMv.CANTID_;
                                items[i].cantidadSpecified = true;

                                // The unit is looked up from Art.UNIDAD_, and codigoUnidadMedida
                                // is filled only when that unit is found.
                                Uni.NUMERO_ = Art.UNIDAD_;
                                if (Uni.Validar())
                                {
                                    items[i].codigoUnidadMedida = Uni.REGIVA_;
                                }

                                items[i].precioUnitarioSpecified = true;

                                // The item's VAT condition comes from its rate. CodigoAfipIva
                                // returns 0 when the rate is not in TASASIVA.
                                items[i].codigoCondicionIVA = CodigoAfipIva(EN, DMv.IVA_);
                                // For letter A, amounts exclude VAT. For example, 2 units at 100
                                // with a 10% discount and 21% VAT give price 100, bonus 20, and
                                // VAT (200 − 20) / 100 × 21 = 37.8.
                                if (CIP.LETRA_ == "A")
                                {
                                    // Con Iva Discriminado
                                    items[i].precioUnitario = Math.Round(DMv.PREUNI_, 2);
                                    items[i].importeBonificacion = Math.Round(DMv.CANTID_ * DMv.PREUNI_ / 100 * DMv.DESCUE_, 2);
                                    items[i].importeIVA = Math.Round(((DMv.CANTID_ * DMv.PREUNI_ - items[i].importeBonificacion) / 100) * DMv.IVA_, 2);
                                    items[i].importeIVASpecified = items[i].importeIVA != 0;

                                }
                                else
                                {
                                    // Sin Iva discriminado
                                    items[i].precioUnitario = Math.Round(DMv.PREUNI_ * (1 + DMv.IVA_ / 100), 2);
                                    items[i].importeBonificacion = Math.Round(DMv.CANTID_ * DMv.PREUNI_ / 100 * DMv.DESCUE_ * (1 + DMv.IVA_ / 100), 2);
                                    items[i].importeIVASpecified = false;
                                    items[i].importeIVA = Math.Round(DMv.CANTID_ * DMv.PREUNI_ * (1 - DMv.DESCUE_ / 100) / 100 * DMv.IVA_, 2);
                                }

                                items[i].importeBonificacionSpecified = items[i].importeBonificacion != 0;
                                // The item total includes discount and VAT in both branches. For
                                // the same example, 2 × 100 × 0.9 × 1.21 = 217.8.
                                items[i].importeItem = Math.Round(DMv.CANTID_ * DMv.PREUNI_ * (1 - DMv.DESCUE_ / 100) * (1 + DMv.IVA_ / 100), 2);

                                i++;
                            }
                            comprobanteEmitido.arrayItems = items;
                        }

                        if (blnVerboseMode)
                        {
                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Procesando comprobante nro. " + Mov.COMPRO_ + "-" + Mov.NROCOM_ + "...\r\n", false);
                        }
                        ComprobanteCAEResponseType resultado;
                        CodigoDescripcionType[] observacion;
                        CodigoDescripcionType[] valErrores;
                        CodigoDescripcionType reproceso;

                        resultado = new ComprobanteCAEResponseType();
                        observacion = null;
                        valErrores = null;
                        reproceso = new CodigoDescripcionType();

                        // Every result other than R is treated as authorized.
                        if (workingService.autorizarComprobante(lclauth, comprobanteEmitido, out resultado, out observacion, out valErrores, out reproceso) !=
                            ResultadoSimpleType.R) // Rechazado
                        {

                            // On authorization, the CAE, its expiry and the number returned by the
                            // service are stored. CAE_ID_ receives that returned number.
                            Mov.NROCAE_ = resultado.CAE.ToString();
                            Mov.FECCAE_ = resultado.fechaVencimientoCAE;
                            Mov.CAE_ID_ = FuncionesComunes.NNInt32(resultado.numeroComprobante);

                            if (blnVerboseMode)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "El comprobante " + Mov.COMPRO_ + Mov.NROCOM_ + " fue asignado al CAE Nro:  " + Mov.NROCAE_ + "\r\n", false);
                            }
                        }
                        else
                        {
                            // On rejection, NROCAE_ receives "(AFIP) " followed by every
                            // observation and validation error as "[code] text|", so the reasons
                            // are saved on the movement.
                            Mov.NROCAE_ = "(AFIP) ";
                            if (observacion != null)
                            {
                                foreach (CodigoDescripcionType codigoDescripcionType in observacion)
                                {
                                    Mov.NROCAE_ +=
                                        "[" + codigoDescripcionType.codigo + "] " + codigoDescripcionType.descripcion + "|";
                                }
                            }
                            if (valErrores != null)
                            {
                                foreach (CodigoDescripcionType err in valErrores)
                                {
                                    Mov.NROCAE_ +=
                                        "[" + err.codigo + "] " + err.descripcion + "|";
                                }
                            }

                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "El comprobante " + Mov.COMPRO_ + Mov.NROCOM_ + " fue asignado problema CAE Nro: " + Mov.NROCAE_ + "\r\n", false);
                        }

                        // Se valida que CAE no supere la longitud definida.
                        Mov.NROCAE_ = FuncionesComunes.Left(Mov.NROCAE_, 512);
                        // The movement is saved in both cases. A failed save throws into the row
                        // handler below.
                        if (!Mov.Modificar())
                        {
                            throw new Exception("Error al modificar el CAE en el movimiento contable.");
                        }
                    }
                }
                catch (Exception excepcionAlInformar)
                {
                    // Exceptions are logged per voucher and the loop moves on to the next row.
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "***EXCEPCION para el Comprobante: " + Mov.COMPRO_ + Mov.NROCOM_ + "***:" + excepcionAlInformar.Message, false);
                }
            }
        }

        /// <summary>
        /// Asks WSFEv1 for the voucher with this number, type and point of sale. If the service's
        /// VAT total equals the movement's IVA1_ + IVA2_, the returned authorization code and
        /// expiry are copied into Mov and true is returned. Mov is not saved here. Any other
        /// outcome returns false.
        /// </summary>
        public bool YaTieneCAE_wsfev1(MOVCONTABLES Mov, string Def_strUrlWsdlWsfe, string strTokenAut, string strSignAut, string Def_strCuit, int Numero, short CodCom, int PtoVta)
        {
            var ret = false;

            var workingService = new WSFEv1.Service
            {
                Url = Def_strUrlWsdlWsfe
            };

            // Unlike the batch methods, this one takes a token and sign from the caller and does
            // not log in itself.
            var lclauth = new WSFEv1.FEAuthRequest { Token = strTokenAut, Sign = strSignAut, Cuit = FuncionesComunes.NNInt64(Def_strCuit) };

            var request = new WSFEv1.FECompConsultaReq { CbteNro = Numero, CbteTipo = CodCom, PtoVta = PtoVta };

            try
            {
                var response = workingService.FECompConsultar(lclauth, request);

                if (response != null)
                {
                    // The VAT comparison is an exact match on doubles, so a value that differs
                    // only after rounding does not count as the same voucher.
                    if (FuncionesComunes.NNDouble(Mov.IVA1_ + Mov.IVA2_) == response.ResultGet.ImpIVA)
                    {
                        Mov.NROCAE_ = response.ResultGet.CodAutorizacion;
                        // FchVto is split as text: year from the first four characters, month from
                        // the fifth and sixth, day from the last two.
                        Mov.FECCAE_ = new DateTime(FuncionesComunes.NNInt16(FuncionesComunes.Left(response.ResultGet.FchVto, 4)),
                                                   FuncionesComunes.NNInt16(FuncionesComunes.Mid(response.ResultGet.FchVto, 5, 2)),
                                                   FuncionesComunes.NNInt16(FuncionesComunes.Right(response.ResultGet.FchVto, 2)));
                        ret = true;
                    }
                }
                else
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "YaTieneCAE_wsfev1 NULL", false);
                }

                // Errors returned by the service are written to the log one by one.
                if (response.Errors != null)
                {
                    foreach (WSFEv1.Err err in response.Errors)
                    {
                        FuncionesComunes.WriteServiceLog(ArchLogCAE, "YaTieneCAE_wsfev1 Error: " + FuncionesComunes.NNString(err.Code) +
                                           " - " + FuncionesComunes.NNString(err.Msg) + "\r\n", false);
                    }
                }
                // Events are written to the log under the same "Error" label as errors.
                if (response.Events != null)
                {
                    foreach (WSFEv1.Evt evt in response.Events)
                    {
                        FuncionesComunes.WriteServiceLog(ArchLogCAE, "YaTieneCAE_wsfev1 Error: " + FuncionesComunes.NNString(evt.Code) +
                                           " - " + FuncionesComunes.NNString(evt.Msg) + "\r\n", false);
                    }
                }
            }
            catch (Exception exception)
            {
                // Any exception is logged and swallowed, and the method returns false as if no CAE
                // existed.
                FuncionesComunes.WriteServiceLog(ArchLogCAE, "YaTieneCAE_wsfev1 Error: " + exception.Message + "\r\n", false);
            }

            return ret;
        }

        /// <summary>
        /// Devuelve la definición de código AFIP del IVA obtenido por parámetro.
        /// </summary>
        /// <param name="Ali">Alicuota.</param>
        /// <returns>El código AFIP para definicion de IVA.</returns>
        public short CodigoAfipIva(Entorno EN, decimal Ali)
        {
            //Tasas de IVA: Los códigos posibles son:
            //3 (0%), 4 (10.5%), 5 (21%), 6 (27%), 8 (5%), 9 (2.5%),
            //Este método devuelve el código correspondiente a la alícuota de IVA que se pasa
            //como parámetro. El código se calcula buscando dicha alícuota en el registro
            //TASASIVA, en el campo POR_IVA.

            try
            {
                // The whole TASASIVA table is read on every call. MTXCA calls this once per detail
                // item, so each item costs one query.
                var dr = EN.Query("SELECT * FROM TASASIVA ORDER BY POR_IVA");
                foreach (DataRow row in dr.Rows)
                {
                    // The rate must equal POR_IVA exactly as a decimal, for example 10.5 to match
                    // a row of 10.5. The first match in POR_IVA order is returned.
                    if (FuncionesComunes.NNDecimal(row["POR_IVA"]) == Ali)
                    {
                        return FuncionesComunes.NNInt16(row["CODNUM_AFIP"]);
                    }
                }

                // When no rate matches, or the query fails, the method returns 0 and the caller
                // sends 0 as the code.
                return 0;
            }
            catch (Exception)
            {
                return 0;
            }
        }
        #endregion "metodos web"
    }
}
