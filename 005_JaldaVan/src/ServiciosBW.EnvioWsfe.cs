/*
 * Requests electronic invoice authorization codes (CAE) from the WSFEv1 web service for each
 * accounting entry listed in a DataTable, and writes the result back to that entry. It first gets
 * a token and sign from ServiciosEncriptados.LoginTicket, then reuses one service client and one
 * authorization object for all rows. For each row it loads the entry, its voucher type, account,
 * identifier and currency, and asks YaTieneCAE_wsfev1 whether the voucher is already authorized.
 * If it is not, it builds a one-voucher request with amounts, VAT rates, taxes, associated
 * vouchers and optional fields, sends it, and stores either the CAE or the joined error text on
 * the entry. Progress and errors go to the log file ArchLogCAE.
 */
using System;
using System.Data;
using Comunes;
using BE_Comprobantes;
using BE_Ventas;
using BE_Stock;

namespace JaldaVan
{
    /// <summary>
    /// Clase utilitaria con métodos auxiliares para la mayoría de los servicios.
    /// </summary>
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Sends each row of dt to FECAESolicitar, one voucher per request. Only the ASIENT_ column
        /// of dt is read. A failure while getting the access ticket is logged and rethrown, which
        /// stops the whole run. A failure on a single row is logged and the loop goes on, so
        /// callers never see errors for single vouchers. EN supplies the database connection,
        /// company data and parameter tables that every entity object uses. When blnVerboseMode is
        /// true, the inputs, ticket state and computed amounts are also logged.
        /// </summary>
        public void SendCAERequestV1(DataTable dt, string strUrlWsaaWsdl, string strIdServicioNegocio, string strRutaCertSigner, string strUrlWsdlWsfe, string strCuit, SylaVel.Entorno EN, bool blnVerboseMode = false)
        {
            // Verificar Webservice de autorizacion
            WSFEv1.Service objWS = null;
            // Holds the Cuit, Token and Sign that go with every call to the service. It is built
            // once after the ticket is obtained.
            WSFEv1.FEAuthRequest objAut = null;
            // The request that is sent. FeCabReq and FeDetReq are reassigned before each send.
            WSFEv1.FECAERequest objFEC = null;
            WSFEv1.FECAECabRequest regHeader;
            WSFEv1.FECAEDetRequest regDetail;

            // Supplies the Token and Sign. Both are copied into strToken and strSign, and also
            // passed to YaTieneCAE_wsfev1 for its own queries.
            ServiciosEncriptados.LoginTicket objLogin = null;
            string strToken = "";
            string strSign = "";

            MOVCONTABLES mov;
            COMPROBANTES comp;
            CUENTAS cuenta;
            TBL_COMPRO_IVA civa;
            IDENTIFICADORES ident;
            MONEDAS mon;
            BEComproCon cons;

            //----------------------------------------------------------------------------------
            // 1. se obtiene ticket de acceso
            // 2. se verifica servidor
            // 3. se recorrer el datatable con comprobantes a enviar
            //    3.1. primero se envia la cabecera                    
            //    3.2. se envían los comprobates de a uno
            //----------------------------------------------------------------------------------

            // se obtiene ticket de acceso
            try
            {
                // Logs only whether the token and sign were obtained, never their values.
                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strIdServicioNegocio: " + strIdServicioNegocio + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strUrlWsaaWsdl: " + strUrlWsaaWsdl + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "strRutaCertSigner: " + strRutaCertSigner + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "blnVerboseMode: " + blnVerboseMode.ToString() + " ", false);
                }

                objLogin = new ServiciosEncriptados.LoginTicket();
                if (blnVerboseMode) { FuncionesComunes.WriteServiceLog(ArchLogCAE, "objLogin.ObtenerLoginTicketResponse Inicio ", false); }
                // The last argument is passed as an empty string. The call fills Token, Sign and
                // the time fields that are read below.
                objLogin.ObtenerLoginTicketResponse(strIdServicioNegocio, strUrlWsaaWsdl, strRutaCertSigner, blnVerboseMode, strCuit, "");
                if (blnVerboseMode) { FuncionesComunes.WriteServiceLog(ArchLogCAE, "objLogin.ObtenerLoginTicketResponse Fin ", false); }

                if (blnVerboseMode)
                {
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Token: " + (string.IsNullOrEmpty(objLogin.Token) ? "(vacío)" : "(obtenido)") + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Sign: " + (string.IsNullOrEmpty(objLogin.Sign) ? "(vacío)" : "(obtenido)") + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "GenerationTime: " + FuncionesComunes.NNString(objLogin.GenerationTime) + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "ExpirationTime: " + FuncionesComunes.NNString(objLogin.ExpirationTime) + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Service: " + objLogin.Service + " ", false);
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "UniqueId: " + objLogin.UniqueId.ToString() + " ", false);
                }

                strToken = objLogin.Token;
                strSign = objLogin.Sign;
            }
            catch (Exception err)
            {
                FuncionesComunes.WriteServiceLog(ArchLogCAE, "Error al obtener ticket de acceso: " + err.Message + " ", false);
                // Rethrows after logging so the caller learns that no voucher could be sent.
                throw;
            }



            // Verificar Webservice de autorizacion
            objWS = new WSFEv1.Service
            {
                Url = strUrlWsdlWsfe
            };

            // long.Parse throws for a CUIT that is not all digits. This line is outside any try,
            // so that exception leaves the method before any row is processed.
            objAut = new WSFEv1.FEAuthRequest
            {
                Cuit = long.Parse(strCuit),
                Token = strToken,
                Sign = strSign
            };


            // The request and header objects are created once and reused for every row; the detail
            // is created again for each voucher sent, so no field set for one voucher (service
            // dates, PeriodoAsoc, CbtesAsoc, Opcionales, Iva) stays on the next voucher.
            objFEC = new WSFEv1.FECAERequest();
            regHeader = new WSFEv1.FECAECabRequest();
            regDetail = new WSFEv1.FECAEDetRequest();

            // These entity objects are created once and reused for every row. Each row sets the
            // key field (ASIENT_, CODIGO_, NUMINT_ and so on) and then calls Validar to load it.
            mov = new MOVCONTABLES(EN);
            comp = new COMPROBANTES(EN);
            cuenta = new CUENTAS(EN);
            civa = new TBL_COMPRO_IVA(EN);
            ident = new IDENTIFICADORES(EN);
            mon = new MONEDAS(EN);

            cons = new BEComproCon(EN);

            // Each row gets its own try, so an exception in one voucher does not stop the
            // following ones.
            foreach (DataRow dr in dt.Rows)
            {
                try
                {
                    // se obtiene id del movimiento
                    mov.ASIENT_ = FuncionesComunes.NNInt32(dr["ASIENT_"]);

                    // Sets cons to the same entry. Later, the associated-voucher lookup for debit
                    // and credit notes reads cons.Cab.ASIENT_.
                    cons.SetearDatos(mov.ASIENT_, "", false);

                    // If Validar returns false, the row is skipped without any log entry.
                    if (mov.Validar())
                    {
                        comp.CODIGO_ = mov.COMPRO_;
                        comp.Validar();

                        cuenta.NUMINT_ = mov.NUMTIT_;
                        cuenta.Validar();

                        // primero se envía la cabecera 
                        civa.CODCOM_ = comp.CODIGO_;
                        // The last character of NROCOM_ is the voucher letter. Together with the
                        // voucher code it selects the service's voucher type from TBL_COMPRO_IVA.
                        // For example, a number ending in "A" looks up letter "A".
                        civa.LETRA_ = FuncionesComunes.Right(mov.NROCOM_, 1);

                        // Always 1, because each request carries exactly one detail.
                        regHeader.CantReg = 1;
                        if (civa.Validar())
                        {
                            regHeader.CbteTipo = civa.CODIGO_;
                        }
                        else
                        {
                            // With no type mapping the voucher cannot be sent. This exception is
                            // caught by the per-row catch and logged.
                            throw new Exception("No se obtuvo un código del AFIP para el comprobante: " + comp.CODIGO_ + ":" + FuncionesComunes.Right(mov.NROCOM_, 1));
                        }

                        // The first four characters of NROCOM_ are the point of sale. For example,
                        // "000300001234A" gives 3, and characters 5 to 12 give voucher number
                        // 1234.
                        regHeader.PtoVta = FuncionesComunes.NNInt16(FuncionesComunes.Left(mov.NROCOM_, 4));

                        // si no tiene cae
                        if (!YaTieneCAE_wsfev1(mov, strUrlWsdlWsfe, strToken, strSign, strCuit, FuncionesComunes.NNInt32(FuncionesComunes.Mid(mov.NROCOM_, 5, 8)), civa.CODIGO_, regHeader.PtoVta))
                        {
                            // This branch runs only for vouchers the service has not authorized
                            // yet. Otherwise the else branch just saves the entry.
                            if (blnVerboseMode) { FuncionesComunes.WriteServiceLog(ArchLogCAE, "Enviar CAE " + mov.COMPRO_ + "-" + mov.NROCOM_ + " ", false); }

                            regDetail = new WSFEv1.FECAEDetRequest();

                            // comprobante
                            regDetail.CbteDesde = FuncionesComunes.NNInt64(FuncionesComunes.Mid(mov.NROCOM_, 5, 8));
                            // CbteDesde and CbteHasta are equal because only one voucher is sent
                            // per request.
                            regDetail.CbteHasta = FuncionesComunes.NNInt64(FuncionesComunes.Mid(mov.NROCOM_, 5, 8));

                            regDetail.CbteFch = mov.FECHA_.ToString("yyyyMMdd");


                            EN.DB.ClearAllParameters();
                            EN.DB.AddParameter("@nAsiento_", mov.ASIENT_);
                            // Reads Conce from the PH table for the first row with Compt 9999
                            // whose Until is at least this entry number. COALESCE turns "no row"
                            // into 0.
                            var sqlConcepto = @"SELECT COALESCE((SELECT TOP(1) Conce FROM pages..PH WHERE Compt = 9999 AND Until >= @nAsiento_), 0)";
                            regDetail.Concepto = FuncionesComunes.NNInt16(EN.DB.GetNumber(sqlConcepto));
                            if (regDetail.Concepto == 0)
                            {
                                // A missing or zero concept falls back to 1. Only values above 1
                                // get the service dates below.
                                regDetail.Concepto = 1;
                            }

                            // obtiene el tipo y nro del cliente
                            // el tipo de cliente
                            ident.NUMERO_ = cuenta.IDENTI_;
                            ident.Validar();
                            // The document type comes from the identifier linked to the account,
                            // through its CODIVA_ field.
                            regDetail.DocTipo = ident.CODIVA_;
                            // el nro de cuit
                            regDetail.DocNro = FuncionesComunes.NNInt64(FuncionesComunes.Val(cuenta.CUIT_.Replace("-", "")));



                            // Fechas de servicio solo cuando el concepto no es únicamente productos (servicios)
                            if (regDetail.Concepto > 1)
                            {
                                // For a concept above 1 the due date and the service period are
                                // sent. The period runs from the voucher date to the due date
                                // FECVEN_.
                                regDetail.FchVtoPago = mov.FECVEN_.ToString("yyyyMMdd");
                                regDetail.FchServDesde = mov.FECHA_.ToString("yyyyMMdd");
                                regDetail.FchServHasta = mov.FECVEN_.ToString("yyyyMMdd");
                            }

                            DataTable dtaux;

                            // Chooses which extra detail data to send, based on the type code
                            // returned by the lookup.
                            switch (regHeader.CbteTipo)
                            {
                                case 2:
                                case 3:
                                case 7:
                                case 8:
                                case 52:
                                case 53:
                                    // agregar un período
                                    regDetail.PeriodoAsoc = new WSFEv1.Periodo
                                    {
                                        FchDesde = mov.FECHA_.ToString("yyyyMMdd"),
                                        FchHasta = mov.FECHA_.ToString("yyyyMMdd")
                                    };
                                    break;

                                case 201:
                                case 206:
                                case 211:
                                    // For these types the payment due date is always set, whatever
                                    // the concept is.
                                    regDetail.FchVtoPago = mov.FECVEN_.ToString("yyyyMMdd");
                                    break;

                                case 202:
                                case 203:
                                case 207:
                                case 208:
                                case 212:
                                case 213:
                                    // Debito y Credito
                                    // Se agregan los comprobantes asociados
                                    dtaux = cons.ObtenerContablesAplicadosAfip(cons.Cab.ASIENT_);
                                    // The array is grown by one for each row; when no rows come
                                    // back, CbtesAsoc is left unset.
                                    if (dtaux != null && dtaux.Rows.Count > 0)
                                    {
                                        WSFEv1.CbteAsoc[] arrCbtes = null;
                                        int idx = 0;
                                        foreach (DataRow dr1 in dtaux.Rows)
                                        {
                                            Array.Resize(ref arrCbtes, idx + 1);
                                            arrCbtes[idx] = new WSFEv1.CbteAsoc
                                            {
                                                Tipo = FuncionesComunes.NNInt32(dr1["Tipo"]),
                                                PtoVta = FuncionesComunes.NNInt32(dr1["PtoVta"]),
                                                Nro = FuncionesComunes.NNInt32(dr1["Nro"]),
                                                Cuit = EN.Empresa.CUIT_.Replace("-", "").Trim(),
                                                CbteFch = FuncionesComunes.NNDate(dr1["CbteFch"]).ToString("yyyyMMdd")
                                            };
                                            idx = idx + 1;
                                        }
                                        regDetail.CbtesAsoc = arrCbtes;
                                    }
                                    break;
                            }




                            // campos opcionales
                            // Agregado para poder agregar comprobantes de cmap
                            // El sistema del cliente lo puede hacer sin esto porque no usa ese campo
                            // https://www.afip.gob.ar/fe/documentos/WSFEX-Manual-para-Desarrolladores-V4_7.pdf
                            dtaux = EN.PH.GetParms("WFEV1");
                            if (dtaux != null && dtaux.Rows.Count > 0)
                            {
                                WSFEv1.Opcional[] arrOpcion = null;
                                int idx = 0;
                                foreach (DataRow dr1 in dtaux.Rows)
                                {
                                    // A row applies when the voucher type falls inside its range.
                                    // For example, a row with CODDES 201 and CODHAS 213 applies to
                                    // type 206. If no row matches, arrOpcion stays null and
                                    // Opcionales is set to null.
                                    if (regHeader.CbteTipo >= FuncionesComunes.NNInt32(dr1["CODDES"]) && regHeader.CbteTipo <= FuncionesComunes.NNInt32(dr1["CODHAS"]))
                                    {
                                        Array.Resize(ref arrOpcion, idx + 1);
                                        arrOpcion[idx] = new WSFEv1.Opcional
                                        {
                                            Id = FuncionesComunes.NNString(dr1["CODIGO"]),
                                            Valor = FuncionesComunes.NNString(dr1["VALOR"])
                                        };
                                        idx = idx + 1;
                                    }
                                }
                                regDetail.Opcionales = arrOpcion;
                            }




                            // moneda del comprobante
                            mon.NUMERO_ = mov.MONEDA_;
                            // The currency's CODIVA_ is the currency Id the service expects.
                            mon.Validar();

                            regDetail.MonId = mon.CODIVA_;
                            if (mon.CODIVA_ == "PES")
                            {
                                // Peso argentino
                                regDetail.MonCotiz = 1;
                            }
                            else
                            {
                                // For any currency other than "PES", the entry's TASA_ is used as
                                // the exchange rate. Every amount below is divided by it and
                                // rounded to 2 decimals. For example, TOTAL_ 35000 at rate 350
                                // gives ImpTotal 100.00.
                                regDetail.MonCotiz = FuncionesComunes.NNDouble(mov.TASA_);
                            }

                            regDetail.ImpIVA = Math.Round(FuncionesComunes.NNDouble(mov.IVA1_ + mov.IVA2_) / regDetail.MonCotiz, 2);
                            // For letter "M", the non-taxed amount NOGRAB_ is added into ImpNeto
                            // and ImpTotConc is 0. For all other letters NOGRAB_ is reported on
                            // its own as ImpTotConc.
                            if (FuncionesComunes.Right(mov.NROCOM_, 1) == "M")
                            {
                                // Factura M
                                regDetail.ImpNeto = Math.Round((FuncionesComunes.NNDouble(mov.NETO1_) + FuncionesComunes.NNDouble(mov.NETO2_) + FuncionesComunes.NNDouble(mov.NOGRAB_)) / regDetail.MonCotiz, 2);
                                regDetail.ImpTotConc = 0;
                            }
                            else
                            {
                                regDetail.ImpNeto = Math.Round((FuncionesComunes.NNDouble(mov.NETO1_ + mov.NETO2_)) / regDetail.MonCotiz, 2);
                                regDetail.ImpTotConc = Math.Round((double)mov.NOGRAB_ / regDetail.MonCotiz, 2);
                            }
                            // ImpTrib is the sum of the three withholdings RETDGR_, RETGAN_ and
                            // RETIVA_. The same three become the Tributo entries below.
                            regDetail.ImpTrib = Math.Round(FuncionesComunes.NNDouble(mov.RETDGR_ + mov.RETGAN_ + mov.RETIVA_) / regDetail.MonCotiz, 2);

                            regDetail.ImpTotal = Math.Round((double)mov.TOTAL_ / regDetail.MonCotiz, 2);

                            // si hay moneda extranjera y hay diferencia, exceptuando un problema de redondeo
                            // es porque los cálculos se hicieron en pesos y luego lo paso a la moneda extranjera
                            if (mov.TASA_ != 1 && Math.Round(Math.Abs((double)(regDetail.ImpTotal - (regDetail.ImpIVA + regDetail.ImpNeto + regDetail.ImpTrib + regDetail.ImpTotConc))), 2) > 0.01)
                            {
                                regDetail.ImpTotal = Math.Round(regDetail.ImpIVA + regDetail.ImpNeto + regDetail.ImpTrib + regDetail.ImpTotConc, 2);
                            }

                            // se envían los ivas y los tributos solo si hay algún iva o tributo
                            // los ivas
                            if (mov.IVA1_ + mov.IVA2_ != 0)
                            {
                                WSFEv1.AlicIva[] arrIva = null;

                                if (mov.IVA1_ != 0)
                                {
                                    // The first rate, when present, always takes index 0.
                                    // CodigoAfipIva maps the stored rate ALICU1_ to the Id sent.
                                    Array.Resize(ref arrIva, 1);
                                    arrIva[0] = new WSFEv1.AlicIva
                                    {
                                        Id = CodigoAfipIva(EN, mov.ALICU1_),
                                        Importe = Math.Round((double)mov.IVA1_ / regDetail.MonCotiz, 2),
                                        BaseImp = Math.Round((double)mov.NETO1_ / regDetail.MonCotiz, 2)
                                    };
                                    if (blnVerboseMode)
                                    {
                                        FuncionesComunes.WriteServiceLog(ArchLogCAE, "ALICU1_: " + mov.ALICU1_.ToString() + " Id: " + arrIva[0].Id + " Importe: " + arrIva[0].Importe.ToString() + " BaseImp: " + arrIva[0].BaseImp.ToString() + " ", false);
                                    }
                                }
                                if (mov.IVA2_ != 0)
                                {
                                    // The second rate goes to index 1 when the first was added,
                                    // and to index 0 when it was not.
                                    int idxIva = arrIva == null ? 0 : arrIva.Length;
                                    Array.Resize(ref arrIva, idxIva + 1);
                                    arrIva[idxIva] = new WSFEv1.AlicIva
                                    {
                                        Id = CodigoAfipIva(EN, mov.ALICU2_),
                                        Importe = Math.Round((double)mov.IVA2_ / regDetail.MonCotiz, 2),
                                        BaseImp = Math.Round((double)mov.NETO2_ / regDetail.MonCotiz, 2)
                                    };
                                    if (blnVerboseMode)
                                    {
                                        FuncionesComunes.WriteServiceLog(ArchLogCAE, "ALICU2_: " + mov.ALICU2_.ToString() + " Id: " + arrIva[idxIva].Id + " Importe: " + arrIva[idxIva].Importe.ToString() + " BaseImp: " + arrIva[idxIva].BaseImp.ToString() + " ", false);
                                    }
                                }
                                regDetail.Iva = arrIva;
                            }


                            // se agregan los tributos
                            WSFEv1.Tributo[] arrTrib = null;
                            // Counts the taxes added so far. Each tax that is present grows the
                            // array by one, in the order RETDGR_, RETGAN_, RETIVA_. If none is
                            // present, Tributos is set to null.
                            int idtrib = 0;

                            // percepcion 2
                            if (mov.RETDGR_ != 0)
                            {
                                Array.Resize(ref arrTrib, idtrib + 1);
                                arrTrib[idtrib] = new WSFEv1.Tributo
                                {
                                    Id = 2,
                                    BaseImp = Math.Round((double)mov.DEDNET_ / regDetail.MonCotiz, 2),
                                    Importe = Math.Round((double)mov.RETDGR_ / regDetail.MonCotiz, 2),
                                    Alic = FuncionesComunes.NNDouble(mov.DEDALI_)
                                };
                                idtrib = idtrib + 1;
                            }

                            if (mov.RETGAN_ != 0)
                            {
                                Array.Resize(ref arrTrib, idtrib + 1);
                                arrTrib[idtrib] = new WSFEv1.Tributo
                                {
                                    Id = 3,
                                    BaseImp = Math.Round((double)mov.DEDNE2_ / regDetail.MonCotiz, 2),
                                    Importe = Math.Round((double)mov.RETGAN_ / regDetail.MonCotiz, 2),
                                    Alic = FuncionesComunes.NNDouble(mov.DEDAL2_)
                                };
                                idtrib = idtrib + 1;
                            }

                            if (mov.RETIVA_ != 0)
                            {
                                Array.Resize(ref arrTrib, idtrib + 1);
                                arrTrib[idtrib] = new WSFEv1.Tributo
                                {
                                    Id = 1,
                                    BaseImp = Math.Round(FuncionesComunes.NNDouble(mov.NETO1_ + mov.NETO2_ + mov.NOGRAB_) / regDetail.MonCotiz, 2),
                                    Importe = Math.Round(FuncionesComunes.NNDouble(mov.RETIVA_) / regDetail.MonCotiz, 2)
                                };
                                // The rate is worked out from the converted amounts as 100 / base
                                // × amount. For example, base 1000.00 and amount 30.00 give 3.00.
                                arrTrib[idtrib].Alic = Math.Round(100 / arrTrib[idtrib].BaseImp * arrTrib[idtrib].Importe, 2);
                                idtrib = idtrib + 1;
                            }

                            regDetail.Tributos = arrTrib;

                            if (blnVerboseMode)
                            {
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "arrTrib - Comprobante: " + mov.COMPRO_ + "-" + mov.NROCOM_ + " imporIVA:" + regDetail.ImpIVA.ToString() + " impoNeto:" + regDetail.ImpNeto.ToString() + " impTotConc:" + regDetail.ImpTotConc.ToString() + " imporTrib:" + regDetail.ImpTrib.ToString() + " impoTotal:" + regDetail.ImpTotal.ToString(), false);
                            }

                            // agrega la cabecera y el detalle al FEC
                            objFEC.FeCabReq = regHeader;

                            WSFEv1.FECAEDetRequest[] arrDetReq = null;
                            Array.Resize(ref arrDetReq, 1);
                            arrDetReq[0] = regDetail;
                            objFEC.FeDetReq = arrDetReq;

                            // This callback is a process-wide setting of ServicePointManager, so
                            // it applies to every HTTPS connection the process opens, not only to
                            // this client. It is set again before each call.
                            System.Net.ServicePointManager.ServerCertificateValidationCallback = ValidarCertificado;
                            // The timeout is in milliseconds, so each call may wait up to five
                            // minutes.
                            objWS.Timeout = 300000;
                            WSFEv1.FECAEResponse resp = objWS.FECAESolicitar(objAut, objFEC);

                            // guarda los resultados
                            if (resp.FeCabResp.Resultado != "R")
                            {
                                mov.NROCAE_ = resp.FeDetResp[0].CAE;
                                // CAEFchVto is read as yyyyMMdd: the first four characters are the
                                // year, characters 5 and 6 the month, and the last two the day.
                                mov.FECCAE_ = new DateTime(FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Left(resp.FeDetResp[0].CAEFchVto, 4))), FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Mid(resp.FeDetResp[0].CAEFchVto, 5, 2))), FuncionesComunes.NNInt32(FuncionesComunes.Val(FuncionesComunes.Right(resp.FeDetResp[0].CAEFchVto, 2))));
                                mov.CAE_ID_ = FuncionesComunes.NNInt32(resp.FeDetResp[0].CbteDesde);
                                if (blnVerboseMode) { FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante " + mov.COMPRO_ + mov.NROCOM_ + ": CAE: " + mov.NROCAE_ + " ", false); }
                            }
                            else
                            {
                                // On rejection, NROCAE_ holds error text instead of a code. The
                                // detail observations, the general errors and the events are
                                // appended in that order, each as " - code - message".
                                mov.NROCAE_ = "Errores: ";
                                if (resp.FeDetResp[0].Observaciones != null)
                                {
                                    foreach (WSFEv1.Obs error in resp.FeDetResp[0].Observaciones)
                                    {
                                        mov.NROCAE_ = mov.NROCAE_ + " - " + error.Code.ToString() + " - " + error.Msg + " ";
                                    }
                                }
                                if (resp.Errors != null)
                                {
                                    foreach (WSFEv1.Err error in resp.Errors)
                                    {
                                        mov.NROCAE_ = mov.NROCAE_ + " - " + error.Code.ToString() + " - " + error.Msg + " ";
                                    }
                                }
                                if (resp.Events != null)
                                {
                                    foreach (WSFEv1.Evt error in resp.Events)
                                    {
                                        mov.NROCAE_ = mov.NROCAE_ + " - " + error.Code.ToString() + " - " + error.Msg + " ";
                                    }
                                }
                                FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante: " + mov.COMPRO_ + mov.NROCOM_ + ": " + mov.NROCAE_ + " ", false);
                            }

                            // NROCAE_ holds either the CAE or the error text, and it is cut to 512
                            // characters before saving.
                            mov.NROCAE_ = FuncionesComunes.Left(mov.NROCAE_, 512);

                            // The entry is saved whether the voucher was accepted or rejected, so
                            // a rejection is also recorded on it.
                            if (!mov.Modificar())
                            {
                                throw new Exception("Error al guardar el movimiento");
                            }
                        }
                        else
                        {
                            FuncionesComunes.WriteServiceLog(ArchLogCAE, "Comprobante " + mov.COMPRO_ + mov.NROCOM_ + " ya tiene CAE ", false);
                            // Vouchers that already have a CAE are still saved, but no request is
                            // sent for them.
                            if (!mov.Modificar())
                            {
                                throw new Exception("Error al guardar el movimiento");
                            }
                        }


                    }
                }
                catch (Exception err)
                {
                    // Logs the voucher code and number with the message and does not rethrow, so
                    // the loop continues with the next row.
                    FuncionesComunes.WriteServiceLog(ArchLogCAE, "Error al enviar comprobante: " + mov.COMPRO_ + mov.NROCOM_ + ": " + err.Message, false);
                }
            }
        }
    }
}
