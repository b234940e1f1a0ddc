/*
 * Queries AFIP electronic-invoicing web services for one issued voucher or for reference lists,
 * and supplies the company and certificate list that drives those queries. Each public string
 * method reads SQL Server and certificate settings through LeerValorServicio, opens an Entorno,
 * gets a WSAA login ticket from LoginTicket, calls one SOAP operation (WSFEXv1 or WSLSP), and
 * closes the connection in a finally block. The result is one text made of semicolon-terminated
 * entries: timestamped trace lines, then the response fields. Failures after the settings are read
 * are appended to that text rather than thrown. GetCAECompro instead returns a DataTable, read
 * from genEmpresa or built in memory. Every web call first replaces the process-wide
 * ServicePointManager certificate callback with ValidarCertificado.
 */
using System;
using System.Data;
using Comunes;
using SylaVel;
using System.ServiceModel;
using JaldaVan.ServiciosEncriptados;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Looks up one voucher in the WSFEXv1 export service by type (CodCom), point of sale and
        /// number. It returns the trace plus the response fields as one semicolon-separated string.
        /// Settings are read before any try block, so a failure there, such as a non-numeric port,
        /// reaches the caller as an exception. Every later failure is appended to the returned
        /// string instead.
        /// </summary>
        public string DoCAE_wsfexv1_Consulta (string sPath, string Tarea, short CodCom, short PtoVta, long Numero)
        {
            // Accumulates the whole result. Most entries are written as "timestamp: text;", so
            // callers have to split on ';' to read it.
            string str = "";
            // EntornoUnico is true and ConPool is false. Port goes through int.Parse, which throws
            // on an empty or non-numeric value. The password fallback is passed through
            // EncriptarCadena, so a stored value and the default both reach DesEncriptarCadena in
            // the same encrypted form.
            Entorno entorno = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Server), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Server)),
                Base = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_DB), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_DB)),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Port), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Port))),
                User = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_User), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_User)),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Pass),
                                EncriptarCadena(FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Pass))))
            };

            // The certificate settings are read from the "WSLSP" section, while the database
            // settings, the CUIT and the export service URL come from the general section.
            string certificadoAlias = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias));
            string certificadoKeyFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile));
            string certificadoPath = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath));
            // The WSLSP methods below read this URL from the "WSLSP" section instead. Changing the
            // section here would point this export query at a different endpoint.
            string urlFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile));
            // The CUIT is kept as text for the ticket request. It is converted with NNInt64 only
            // when the auth object is built.
            string Cuit = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT));

            // The outermost handler catches failures from Conectar and tags them with "E1",
            // followed directly by the message with no separator. Its finally block runs
            // DesConectar on every path.
            try
            {
                // The connection is opened before the ticket is requested. If it fails, neither
                // the ticket nor the web request is attempted.
                entorno.Conectar();

                ServiciosEncriptados.LoginTicket ticket = null;
                // The middle handler covers the ticket request and the building of the proxy. Its
                // errors are tagged "Error GetEncrypt". Errors from the web call itself are caught
                // one level deeper and never reach it.
                try
                {
                    // Records which certificate settings were used, so a failed login can be
                    // traced to the key file, alias or path.
                    str += FuncionesComunes.Now().ToString() + ": certificadoKeyFile=" + certificadoKeyFile + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoAlias=" + certificadoAlias + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoPath=" + certificadoPath + ";";

                    // A new ticket is requested on every call. Nothing here caches or reuses an
                    // earlier token.
                    ticket = new LoginTicket();

                    str += FuncionesComunes.Now().ToString() + ": Inicio; ";
                    // Obtengo el LoginTicket Response del WSAA.
                    ticket.ObtenerLoginTicketResponse(certificadoKeyFile, certificadoAlias, certificadoPath, false, Cuit, "");
                    // "Fin" is logged only when ObtenerLoginTicketResponse returned. If it threw,
                    // the trace ends at "Inicio" followed by the GetEncrypt error.
                    str += FuncionesComunes.Now().ToString() + ": Fin; ";

                    // Token and Sign are never written out. An empty field means the value was
                    // missing, and "****" means it is present.
                    str += FuncionesComunes.Now().ToString() + ": Token=" + (string.IsNullOrEmpty(ticket.Token) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": Sign=" + (string.IsNullOrEmpty(ticket.Sign) ? "" : "****") + ";";
                    // NNString keeps a missing time from breaking the concatenation.
                    str += FuncionesComunes.Now().ToString() + ": GenerationTime=" + FuncionesComunes.NNString(ticket.GenerationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": ExpirationTime=" + FuncionesComunes.NNString(ticket.ExpirationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": Service=" + ticket.Service + ";";
                    // These values come from the ticket just obtained. They identify which WSAA
                    // ticket was used for the query.
                    str += FuncionesComunes.Now().ToString() + ": UniqueId=" + ticket.UniqueId.ToString() + ";";

                    str += FuncionesComunes.Now().ToString() + ": Inicio Consultar;";
                    // Copied before the proxy is built. The request carries exactly the token and
                    // sign logged above as present or missing.
                    string token = ticket.Token;
                    string sign = ticket.Sign;

                    // Logs the point of sale and the number joined by "|", for example PtoVta 3
                    // and Numero 125 give "Consulta CAE_Tipo_Comp=3|125;". CodCom is not included
                    // in this line.
                    str += FuncionesComunes.Now().ToString() + ": Consulta CAE_Tipo_Comp=" + PtoVta.ToString() + "|" + Numero.ToString() + ";";

                    // A new proxy is created per call. Its Url is overwritten with the configured
                    // value, so the endpoint comes from settings rather than from the proxy
                    // default.
                    WSFEXv1.Service WSPrueba = new WSFEXv1.Service();
                    WSPrueba.Url = urlFile;
                    // Authenticates the request with the WSAA token and sign and the CUIT parsed
                    // to a 64-bit number.
                    WSFEXv1.ClsFEXAuthRequest request = new WSFEXv1.ClsFEXAuthRequest
                    {
                        Token = token,
                        Sign = sign,
                        Cuit = FuncionesComunes.NNInt64(Cuit)
                    };
                    // Identifies the voucher to fetch by number, type and point of sale.
                    WSFEXv1.ClsFEXGetCMP wsDatos = new WSFEXv1.ClsFEXGetCMP
                    {
                        Cbte_nro = Numero,
                        Cbte_tipo = CodCom,
                        Punto_vta = PtoVta
                    };

                    // This static callback applies to every later HTTPS call in the process, not
                    // only to this request. It must be set before FEXGetCMP so that the request is
                    // validated by ValidarCertificado.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback = new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);

                    // Inicio de conexion.
                    try
                    {
                        WSFEXv1.FEXGetCMPResponse wsResp;
                        // Network errors, SOAP faults and errors while reading the response go to
                        // the inner catch below. The finally block still closes the connection.
                        wsResp = WSPrueba.FEXGetCMP(request, wsDatos);

                        // Only the CAE entry has a timestamp and label. The fields after it are
                        // bare values in a fixed order: expiry, total, incoterms, date, client,
                        // permit, country CUIT. Consumers read them by position.
                        if (wsResp != null)
                        {
                            str += FuncionesComunes.Now().ToString() + ": X.Cae=" + wsResp.FEXResultGet.Cae + ";";
                            str += wsResp.FEXResultGet.Fch_venc_Cae + ";";

                            str += wsResp.FEXResultGet.Imp_total.ToString() + ";" + wsResp.FEXResultGet.Incoterms + ";";
                            str += wsResp.FEXResultGet.Fecha_cbte + ";" + wsResp.FEXResultGet.Cliente + ";";
                            str += wsResp.FEXResultGet.Permiso_existente + ";" + wsResp.FEXResultGet.Cuit_pais_cliente.ToString() + ";";

                            // Each item adds three fields: code, description, item total. With two
                            // items, six fields appear between the country CUIT and any error or
                            // event entries.
                            foreach (WSFEXv1.Item item in wsResp.FEXResultGet.Items)
                            {
                                str += item.Pro_codigo + ";" + item.Pro_ds + ";" + item.Pro_total_item.ToString() + ";";
                            }
                        }
                        else
                            str += FuncionesComunes.Now().ToString() + ": CAE Inválido;";

                        // Errors and events are appended independently of the result block, as
                        // "code|message;". A response can carry both a CAE and an event.
                        if (wsResp != null && wsResp.FEXErr != null)
                            str += FuncionesComunes.NNString(wsResp.FEXErr.ErrCode) + "|" + FuncionesComunes.NNString(wsResp.FEXErr.ErrMsg) + ";";

                        if (wsResp != null && wsResp.FEXEvents != null)
                            str += FuncionesComunes.NNString(wsResp.FEXEvents.EventCode) + "|" + FuncionesComunes.NNString(wsResp.FEXEvents.EventMsg) + ";";
                    }
                    catch (Exception ex)
                    {
                        // Reports the failed request with the exception message and continues to
                        // the finally block. The caller still receives all trace lines gathered so
                        // far.
                        str += FuncionesComunes.Now().ToString() + ": Solicitud a AFIP fallida. " + ex.Message + ";";
                    }
                } // Bloque Interno Encriptación.
                catch (Exception ex)
                {
                    // Reached when the ticket request or the building of the proxy throws. The web
                    // call is never attempted in that case.
                    str += FuncionesComunes.Now().ToString() + ": Error GetEncrypt. " + ex.Message + ";";
                }
            }
            catch (Exception ex)
            {
                // Covers failures of Conectar. Nothing else in the outer try is reachable outside
                // the inner handlers.
                str += FuncionesComunes.Now().ToString() + ": E1" + ex.Message + ";";
            }
            finally
            {
                // Runs whether or not Conectar succeeded.
                entorno.DesConectar();
            }
            // Always a string once the settings have been read. Success and failure are told apart
            // only by the text inside it.
            return str;
        }
        /// <summary>
        /// Returns the company rows (Cuit, PathCertif, KeyFile, Dominio, TestMode). It returns null
        /// if the query or the table building throws.
        /// </summary>
        public DataTable GetCAECompro(string sPath, string Tarea)
        {
            // The database-name fallback here is the literal "|", not the usual default. That
            // value is the switch tested below for using the in-memory table.
            Entorno entorno = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Server), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Server)),
                Base = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_DB), "|"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Port), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Port))),
                User = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_User), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_User)),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Pass),
                                EncriptarCadena(FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Pass))))
            };

            // The test-mode setting goes through Val and then NNInt16. A value of 0 disables
            // filtering, and any other number selects only companies with that int_testmode.
            short testM = FuncionesComunes.NNInt16(FuncionesComunes.Val(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_TestMode), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_TestMode))));

            //Retornan Cuit, PathCertif, KeyFile, Dominio, TestMode
            DataTable dtb = null;
            // Any exception inside turns into a null result, so callers must check for null before
            // reading rows.
            try
            {
                // The database is queried only when a database name was configured. Otherwise a
                // fixed table is returned and no connection is opened.
                if (entorno.Base != "|")
                {
                    entorno.Conectar();
                    // The aliases fix the column names that callers read. Renaming one here breaks
                    // callers that look up columns by name.
                    string sql = "SELECT str_cuit AS Cuit, str_certificado_path AS PathCertif, str_certificado_key_file AS KeyFile, str_dominio AS Dominio, " +
                                  "int_testmode AS TestMode FROM genEmpresa ";
                    // The parameter is added to entorno.DB before the query text is finished. It
                    // is used only when the WHERE clause is appended.
                    if (testM != 0)
                    {
                        entorno.DB.AddParameter("TESTMODE", testM);
                        sql += " WHERE (int_testmode = @TESTMODE)";
                    }
                    // Descending int_principal puts the main company first. Callers that take the
                    // first row get it.
                    sql += " ORDER BY int_principal DESC;";
                    // The query runs on the connection opened just above. A failure here falls to
                    // the catch and yields null.
                    dtb = entorno.Query(sql);
                }
                else
                {
                    // This table carries an extra Informativo column that the database query does
                    // not return. Its column order also differs, so callers should read by name,
                    // not by position.
                    dtb = new DataTable("Consulta_CAE") { };
                    dtb.Columns.Add("Cuit", Type.GetType("System.String"));
                    dtb.Columns.Add("PathCertif", Type.GetType("System.String"));
                    dtb.Columns.Add("KeyFile", Type.GetType("System.String"));
                    dtb.Columns.Add("TestMode", Type.GetType("System.Int16"));
                    dtb.Columns.Add("Informativo", Type.GetType("System.Int16"));
                    dtb.Columns.Add("Dominio", Type.GetType("System.String"));

                    // Each fixed row repeats the same pattern: CUIT, certificate folder, key file,
                    // the configured test mode and an Informativo number.
                    DataRow dw = dtb.NewRow();

                    dw["Cuit"] = "20000000001";
                    dw["PathCertif"] = "C:/certificados/empresa1";
                    dw["KeyFile"] = "Comprobantes.key";
                    dw["TestMode"] = testM;
                    dw["Informativo"] = 1;
                    // Dominio joins three fields with "|". For this row that gives
                    // "20000000001|C:/certificados/empresa1|Comprobantes.key".
                    dw["Dominio"] = FuncionesComunes.NNString(dw["Cuit"]) + "|" + FuncionesComunes.NNString(dw["PathCertif"]) + "|" + FuncionesComunes.NNString(dw["KeyFile"]);
                    dtb.Rows.Add(dw);

                    dw = dtb.NewRow();

                    dw["Cuit"] = "20000000002";
                    dw["PathCertif"] = "C:/certificados/empresa2";
                    dw["KeyFile"] = "Comprobantes.key";
                    dw["TestMode"] = testM;
                    dw["Informativo"] = 2;
                    dw["Dominio"] = FuncionesComunes.NNString(dw["Cuit"]) + "|" + FuncionesComunes.NNString(dw["PathCertif"]) + "|" + FuncionesComunes.NNString(dw["KeyFile"]);
                    dtb.Rows.Add(dw);

                    dw = dtb.NewRow();

                    dw["Cuit"] = "20000000003";
                    dw["PathCertif"] = "C:/certificados/empresa3";
                    dw["KeyFile"] = "Comprobantes.key";
                    dw["TestMode"] = testM;
                    dw["Informativo"] = 3;
                    dw["Dominio"] = FuncionesComunes.NNString(dw["Cuit"]) + "|" + FuncionesComunes.NNString(dw["PathCertif"]) + "|" + FuncionesComunes.NNString(dw["KeyFile"]);
                    dtb.Rows.Add(dw);

                    // The second group reuses the three CUITs and folders with Facturacion.key.
                    // Informativo 6, 7 and 8 tell these rows apart from the first three (1, 2, 3).
                    dw = dtb.NewRow();
                    dw["Cuit"] = "20000000001";
                    dw["PathCertif"] = "C:/certificados/empresa1";
                    dw["KeyFile"] = "Facturacion.key";
                    dw["TestMode"] = testM;
                    dw["Informativo"] = 6;
                    dw["Dominio"] = FuncionesComunes.NNString(dw["Cuit"]) + "|" + FuncionesComunes.NNString(dw["PathCertif"]) + "|" + FuncionesComunes.NNString(dw["KeyFile"]);
                    dtb.Rows.Add(dw);

                    dw = dtb.NewRow();
                    dw["Cuit"] = "20000000002";
                    dw["PathCertif"] = "C:/certificados/empresa2";
                    dw["KeyFile"] = "Facturacion.key";
                    dw["TestMode"] = testM;
                    dw["Informativo"] = 7;
                    dw["Dominio"] = FuncionesComunes.NNString(dw["Cuit"]) + "|" + FuncionesComunes.NNString(dw["PathCertif"]) + "|" + FuncionesComunes.NNString(dw["KeyFile"]);
                    dtb.Rows.Add(dw);

                    dw = dtb.NewRow();

                    dw["Cuit"] = "20000000003";
                    dw["PathCertif"] = "C:/certificados/empresa3";
                    dw["KeyFile"] = "Facturacion.key";
                    dw["TestMode"] = testM;
                    dw["Informativo"] = 8;
                    dw["Dominio"] = FuncionesComunes.NNString(dw["Cuit"]) + "|" + FuncionesComunes.NNString(dw["PathCertif"]) + "|" + FuncionesComunes.NNString(dw["KeyFile"]);
                    dtb.Rows.Add(dw);
                }
            }
            catch (Exception)
            {
                // Discards any partially built table so callers never receive incomplete rows.
                dtb = null;
            }
            finally
            {
                // Also runs on the in-memory path, where Conectar was never called.
                entorno.DesConectar();
            }
            return dtb;
        }
        /// <summary>
        /// Asks the WSLSP service for its list of voucher types, authenticated with a fresh WSAA
        /// ticket. It returns the trace followed by any service errors and then the type list, as
        /// one semicolon-separated string.
        /// </summary>
        public string DoCAE_wslsp_ConsultaTiposCompro(string sPath, string Tarea)
        {
            string str = "";
            // Built the same way as in the export query. A non-numeric port throws here, outside
            // any handler.
            Entorno entorno = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Server), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Server)),
                Base = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_DB), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_DB)),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Port), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Port))),
                User = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_User), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_User)),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Pass),
                                EncriptarCadena(FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Pass))))
            };

            string certificadoAlias = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias));
            string certificadoKeyFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile));
            string certificadoPath = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath));
            // Unlike the export query, the endpoint URL is read from the "WSLSP" section, together
            // with the certificate settings.
            string urlFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile));
            string Cuit = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT));

            try
            {
                // A failed connection skips the ticket and the service call and is reported with
                // the "E1" tag.
                entorno.Conectar();

                ServiciosEncriptados.LoginTicket ticket = null;
                try
                {
                    str += FuncionesComunes.Now().ToString() + ": certificadoKeyFile=" + certificadoKeyFile + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoAlias=" + certificadoAlias + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoPath=" + certificadoPath + ";";

                    // A new ticket is requested for each call. Its token and sign are reused only
                    // within this method.
                    ticket = new LoginTicket();

                    str += FuncionesComunes.Now().ToString() + ": Inicio; ";
                    // Obtengo el LoginTicket Response del WSAA.
                    ticket.ObtenerLoginTicketResponse(certificadoKeyFile, certificadoAlias, certificadoPath, false, Cuit, "");
                    str += FuncionesComunes.Now().ToString() + ": Fin; ";

                    // The masking reveals only whether each value is present.
                    str += FuncionesComunes.Now().ToString() + ": Token=" + (string.IsNullOrEmpty(ticket.Token) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": Sign=" + (string.IsNullOrEmpty(ticket.Sign) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": GenerationTime=" + FuncionesComunes.NNString(ticket.GenerationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": ExpirationTime=" + FuncionesComunes.NNString(ticket.ExpirationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": Service=" + ticket.Service + ";";
                    str += FuncionesComunes.Now().ToString() + ": UniqueId=" + ticket.UniqueId.ToString() + ";";

                    str += FuncionesComunes.Now().ToString() + ": Inicio Consultar;";
                    string token = ticket.Token;
                    string sign = ticket.Sign;

                    str += FuncionesComunes.Now().ToString() + ": Solicitando tipos comprobantes...;";

                    // The proxy's default endpoint is replaced by the configured URL before any
                    // call is made.
                    JaldaVan.WSLSP.LspService lspService = new JaldaVan.WSLSP.LspService();
                    lspService.Url = urlFile;
                    // WSLSP uses lowercase member names. The CUIT is parsed with NNInt64 just as
                    // for the export service.
                    JaldaVan.WSLSP.Auth auth = new JaldaVan.WSLSP.Auth
                    {
                        token = token,
                        sign = sign,
                        cuit = FuncionesComunes.NNInt64(Cuit)
                    };

                    // Setting this process-wide callback also changes certificate checking for any
                    // other HTTPS traffic in the process from now on.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback = new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);

                    // Inicio de conexion.
                    try
                    {

                        // Any exception, including one while reading the response, ends in the
                        // "Solicitud a AFIP fallida" entry.
                        JaldaVan.WSLSP.ConsultarTiposComprobanteRespuesta resp = lspService.consultarTiposComprobante(auth);

                        if (resp != null)
                        {
                            // Service errors come first and use "|" between code and description.
                            // List entries use ";", so the two kinds can be told apart.
                            if (resp.errores != null)
                            {
                                foreach (JaldaVan.WSLSP.CodigoDescripcion totipo in resp.errores)
                                {
                                    str += totipo.codigo + "|" + totipo.descripcion + ";";
                                }
                            }
                            // Each type adds two fields. A type with codigo 1 and descripcion "A"
                            // appends "1;A;".
                            foreach (JaldaVan.WSLSP.CodigoDescripcion totipo in resp.tipoComprobante)
                            {
                                str += totipo.codigo + ";" + totipo.descripcion + ";";
                            }
                        }
                        else
                            str += FuncionesComunes.Now().ToString() + ": Tipos comprobantes Inválido;";
                    }
                    catch (Exception ex)
                    {
                        // Keeps the trace gathered so far and adds the exception message.
                        str += FuncionesComunes.Now().ToString() + ": Solicitud a AFIP fallida. " + ex.Message + ";";
                    }
                } // Bloque Interno Encriptación.
                catch (Exception ex)
                {
                    // A ticket failure stops the method before the LSP proxy is created.
                    str += FuncionesComunes.Now().ToString() + ": Error GetEncrypt. " + ex.Message + ";";
                }
            }
            catch (Exception ex)
            {
                str += FuncionesComunes.Now().ToString() + ": E1" + ex.Message + ";";
            }
            finally
            {
                // Closes the connection opened at the start, on success and on every handled
                // failure.
                entorno.DesConectar();
            }
            // The caller receives text in every handled case and has to inspect it to detect
            // failure.
            return str;
        }
        /// <summary>
        /// Fetches one LSP settlement by voucher type, point of sale and number through WSLSP. It
        /// returns the trace, any service errors, and labelled totals plus the CAE.
        /// </summary>
        public string DoCAE_wslsp_ConsultaNLE(string sPath, string Tarea, short tipo, short ptovta, int nro)
        {
            string str = "";
            // Same settings as the other WSLSP queries. Changing keys or sections here has to be
            // mirrored in the sibling methods to keep them consistent.
            Entorno entorno = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Server), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Server)),
                Base = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_DB), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_DB)),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Port), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Port))),
                User = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_User), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_User)),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Pass),
                                EncriptarCadena(FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Pass))))
            };

            string certificadoAlias = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias));
            string certificadoKeyFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile));
            string certificadoPath = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath));
            // The endpoint is read from the "WSLSP" section, as in the voucher-type query.
            string urlFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile));
            string Cuit = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT));

            try
            {
                // The Entorno connection is opened and closed around the web call. A connection
                // failure prevents the query.
                entorno.Conectar();

                ServiciosEncriptados.LoginTicket ticket = null;
                try
                {
                    str += FuncionesComunes.Now().ToString() + ": certificadoKeyFile=" + certificadoKeyFile + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoAlias=" + certificadoAlias + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoPath=" + certificadoPath + ";";

                    ticket = new LoginTicket();

                    str += FuncionesComunes.Now().ToString() + ": Inicio; ";
                    // Obtengo el LoginTicket Response del WSAA.
                    ticket.ObtenerLoginTicketResponse(certificadoKeyFile, certificadoAlias, certificadoPath, false, Cuit, "");
                    str += FuncionesComunes.Now().ToString() + ": Fin; ";

                    str += FuncionesComunes.Now().ToString() + ": Token=" + (string.IsNullOrEmpty(ticket.Token) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": Sign=" + (string.IsNullOrEmpty(ticket.Sign) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": GenerationTime=" + FuncionesComunes.NNString(ticket.GenerationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": ExpirationTime=" + FuncionesComunes.NNString(ticket.ExpirationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": Service=" + ticket.Service + ";";
                    // The ticket values are logged before the request so the trace exists even if
                    // the query fails.
                    str += FuncionesComunes.Now().ToString() + ": UniqueId=" + ticket.UniqueId.ToString() + ";";

                    str += FuncionesComunes.Now().ToString() + ": Inicio Consultar;";
                    string token = ticket.Token;
                    string sign = ticket.Sign;

                    // The log text is the same as in the voucher-type query, so this entry alone
                    // does not show which WSLSP operation ran.
                    str += FuncionesComunes.Now().ToString() + ": Solicitando tipos comprobantes...;";

                    JaldaVan.WSLSP.LspService lspService = new JaldaVan.WSLSP.LspService();
                    lspService.Url = urlFile;
                    JaldaVan.WSLSP.Auth auth = new JaldaVan.WSLSP.Auth
                    {
                        token = token,
                        sign = sign,
                        cuit = FuncionesComunes.NNInt64(Cuit)
                    };

                    // Installed before the request so that ValidarCertificado decides whether the
                    // server certificate is accepted.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback = new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);

                    // Inicio de conexion.
                    try
                    {
                        // tipo, ptovta and nro are passed unchanged. Range checks are left to the
                        // service.
                        var req = new JaldaVan.WSLSP.ConsultarLiquidacionPorNroComprobanteSolicitud()
                        {
                            tipoComprobante = tipo,
                            puntoVenta = ptovta,
                            nroComprobante = nro
                        };
                        // A thrown exception skips every field below and produces only the failure
                        // entry.
                        JaldaVan.WSLSP.LiquidacionDetalleRespuesta resp = lspService.consultarLiquidacionPorNroComprobante(auth, req);

                        if (resp != null)
                        {
                            // Errors are written before the totals, in "code|description;" form.
                            if (resp.errores != null)
                            {
                                foreach (JaldaVan.WSLSP.CodigoDescripcion totipo in resp.errores)
                                {
                                    str += totipo.codigo + "|" + totipo.descripcion + ";";
                                }
                            }
                            // Appends the response object's own ToString() output as a field ahead
                            // of the totals.
                            str += resp.ToString() + ";";//la respuesta en si
                            // Unlike the list queries, each value here is labelled as
                            // "name|value;". For example a gross amount of 1500 appends
                            // "import_bruto|1500;" in the current culture's number format.
                            str += "import_bruto|" + resp.resumenTotales.importeBruto.ToString() + ";";
                            str += "import_iva_bruto|" + resp.resumenTotales.importeIVASobreBruto.ToString() + ";";
                            str += "import_gastos|" + resp.resumenTotales.importeTotalGastos.ToString() + ";";
                            str += "import_iva_gastos|" + resp.resumenTotales.importeIVASobreGastos.ToString() + ";";
                            str += "import_neto|" + resp.resumenTotales.importeTotalNeto.ToString() + ";";
                            str += "import_tributos|" + resp.resumenTotales.importeTotalTributos.ToString() + ";";
                            // The CAE is read from the header and labelled "codigo_obtenido".
                            // Consumers can find it by label rather than by position.
                            str += "codigo_obtenido|" + resp.cabecera.cae.ToString() + ";";
                        }
                        else
                            str += FuncionesComunes.Now().ToString() + ": Tipos comprobantes Inválido;";
                    }
                    catch (Exception ex)
                    {
                        // Reports the failed settlement query with the exception message. The
                        // connection is still closed in the finally block.
                        str += FuncionesComunes.Now().ToString() + ": Solicitud a AFIP fallida. " + ex.Message + ";";
                    }
                } // Bloque Interno Encriptación.
                catch (Exception ex)
                {
                    str += FuncionesComunes.Now().ToString() + ": Error GetEncrypt. " + ex.Message + ";";
                }
            }
            catch (Exception ex)
            {
                // Tagged "E1" like the other methods, so the tag alone does not say which query
                // failed.
                str += FuncionesComunes.Now().ToString() + ": E1" + ex.Message + ";";
            }
            finally
            {
                entorno.DesConectar();
            }
            return str;
        }
        /// <summary>
        /// Asks the WSLSP service for its list of operation codes, using the same settings, ticket
        /// and trace format as the voucher-type query.
        /// </summary>
        public string DoCAE_wslsp_ConsultaTiposOperaciones(string sPath, string Tarea)
        {
            string str = "";
            // The connection settings come from the general section, like every other method here.
            Entorno entorno = new Entorno(FuncionesComunes.EMotores.SQLServer)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Server), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Server)),
                Base = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_DB), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_DB)),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Port), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Port))),
                User = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_User), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_User)),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_Pass),
                                EncriptarCadena(FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_Pass))))
            };

            string certificadoAlias = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertAlias));
            string certificadoKeyFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertKeyfile));
            string certificadoPath = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_CertPath));
            // The endpoint URL and the certificate settings come from the "WSLSP" section.
            string urlFile = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("WSLSP", "", FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_URLFile));
            string Cuit = LeerValorServicio(sPath, Tarea, FuncionesComunes.sConstruyeSeccionIni("", "", FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT), FuncionesComunes.sValorInicialIni(FuncionesComunes.ecConsultaCAE.ecConsulta_EmpCUIT));

            try
            {
                // The outer finally block closes this connection on every path.
                entorno.Conectar();

                ServiciosEncriptados.LoginTicket ticket = null;
                try
                {
                    str += FuncionesComunes.Now().ToString() + ": certificadoKeyFile=" + certificadoKeyFile + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoAlias=" + certificadoAlias + ";";
                    str += FuncionesComunes.Now().ToString() + ": certificadoPath=" + certificadoPath + ";";

                    ticket = new LoginTicket();

                    str += FuncionesComunes.Now().ToString() + ": Inicio; ";
                    // Obtengo el LoginTicket Response del WSAA.
                    ticket.ObtenerLoginTicketResponse(certificadoKeyFile, certificadoAlias, certificadoPath, false, Cuit, "");
                    str += FuncionesComunes.Now().ToString() + ": Fin; ";

                    // Token and Sign stay hidden in the trace. Only their presence is shown.
                    str += FuncionesComunes.Now().ToString() + ": Token=" + (string.IsNullOrEmpty(ticket.Token) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": Sign=" + (string.IsNullOrEmpty(ticket.Sign) ? "" : "****") + ";";
                    str += FuncionesComunes.Now().ToString() + ": GenerationTime=" + FuncionesComunes.NNString(ticket.GenerationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": ExpirationTime=" + FuncionesComunes.NNString(ticket.ExpirationTime) + ";";
                    str += FuncionesComunes.Now().ToString() + ": Service=" + ticket.Service + ";";
                    str += FuncionesComunes.Now().ToString() + ": UniqueId=" + ticket.UniqueId.ToString() + ";";

                    str += FuncionesComunes.Now().ToString() + ": Inicio Consultar;";
                    string token = ticket.Token;
                    string sign = ticket.Sign;

                    // This log text also appears in the other WSLSP queries.
                    str += FuncionesComunes.Now().ToString() + ": Solicitando tipos comprobantes...;";

                    JaldaVan.WSLSP.LspService lspService = new JaldaVan.WSLSP.LspService();
                    lspService.Url = urlFile;
                    // The auth object bundles the ticket values with the numeric CUIT.
                    JaldaVan.WSLSP.Auth auth = new JaldaVan.WSLSP.Auth
                    {
                        token = token,
                        sign = sign,
                        cuit = FuncionesComunes.NNInt64(Cuit)
                    };

                    // Replaces the process-wide certificate check before the operations request.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback = new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);

                    // Inicio de conexion.
                    try
                    {
                        // Only auth is sent. The service answers with the full operation list.
                        JaldaVan.WSLSP.ConsultarOperacionesRespuesta resp = lspService.consultarOperaciones(auth);

                        if (resp != null)
                        {
                            // Service errors are written first, with "|" between code and
                            // description.
                            if (resp.errores != null)
                            {
                                foreach (JaldaVan.WSLSP.CodigoDescripcion totipo in resp.errores)
                                {
                                    str += totipo.codigo + "|" + totipo.descripcion + ";";
                                }
                            }
                            // Each operation adds "codigo;descripcion;", so the number of fields
                            // is twice the number of operations.
                            foreach (JaldaVan.WSLSP.CodigoDescripcion totipo in resp.operacion)
                            {
                                str += totipo.codigo + ";" + totipo.descripcion + ";";
                            }
                        }
                        else
                            str += FuncionesComunes.Now().ToString() + ": Tipos comprobantes Inválido;";
                    }
                    catch (Exception ex)
                    {
                        // Appends the exception message and returns normally. The error never
                        // reaches the caller as an exception.
                        str += FuncionesComunes.Now().ToString() + ": Solicitud a AFIP fallida. " + ex.Message + ";";
                    }
                } // Bloque Interno Encriptación.
                catch (Exception ex)
                {
                    // A ticket failure is reported here and no operations request is made.
                    str += FuncionesComunes.Now().ToString() + ": Error GetEncrypt. " + ex.Message + ";";
                }
            }
            catch (Exception ex)
            {
                str += FuncionesComunes.Now().ToString() + ": E1" + ex.Message + ";";
            }
            finally
            {
                // Closes the connection whether the query succeeded or not.
                entorno.DesConectar();
            }
            // The string holds the trace, then any errors, then the operation pairs, in that
            // order.
            return str;
        }
    }
}
