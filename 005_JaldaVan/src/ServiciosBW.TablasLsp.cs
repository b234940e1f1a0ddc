/*
 * Queries six reference tables from the WSLSP web service and returns each one as text, with one
 * public method per table and all of them following the same sequence. Each method reads database
 * and service settings through LeerValorServicio for the given sPath and Tarea, and opens a
 * SylaVel.Entorno on the MARIA engine. It then obtains a token and sign from a LoginTicket, points
 * the process-wide certificate validation callback at ValidarCertificado, and calls one LspService
 * query with an Auth built from the token, sign and CUIT. Progress markers, ticket fields, service
 * errors and table rows all go into one string, which is the return value. Exceptions raised after
 * the settings are read are caught and appended rather than thrown, and the environment is
 * disconnected in a finally block.
 */
using System;
using SylaVel;
using JaldaVan.ServiciosEncriptados;
using Comunes;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Returns the raza table as lines made of codigo, a tab and descripcion, preceded by a
        /// timestamped trace of the login steps. Diagnostics and data share the returned string, so
        /// a consumer must tell them apart by format: trace lines start with
        /// FuncionesComunes.Now(), service errors use a pipe separator, and rows use a tab.
        /// </summary>
        public string DoCAE_wslsp_ConsultaRazas(string sPath, string Tarea)
        {
            // The Entorno below is built before any try block, so a BD_PORT value that int.Parse
            // cannot read throws out of the method with no Error line and no DesConectar. The
            // BD_PASSWORD default is itself passed through EncriptarCadena, so the value given to
            // DesEncriptarCadena is in encrypted form whether it was read from settings or
            // defaulted.
            string sResultado = "";

            // 1. CONFIGURAR LA CONEXIÓN DE BASE DE DATOS
            var oEntorno = new SylaVel.Entorno(FuncionesComunes.EMotores.MARIA)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "BD_SERVER", "servidor-bd.example"),
                Base = LeerValorServicio(sPath, Tarea, "BD_BASE", "bdEjemplo"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "BD_PORT", "3308")),
                User = LeerValorServicio(sPath, Tarea, "BD_USERID", "usuario_bd"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "BD_PASSWORD", EncriptarCadena("CAMBIAR_CLAVE")))
            };

            // Parámetros del WSLSP
            string sCertPath     = LeerValorServicio(sPath, Tarea, "CERT_PATH", "");
            // These settings default to empty strings, and nothing here checks them; an empty
            // value is passed on as is to LoginTicket, to the proxy Url or to NNInt64.
            string sKeyPath      = LeerValorServicio(sPath, Tarea, "KEY_PATH", "");
            string sKeyPass      = LeerValorServicio(sPath, Tarea, "KEY_PASSWORD", "");
            string sWsUrl        = LeerValorServicio(sPath, Tarea, "WS_URL", "");
            // CUIT stays text for the ticket request and is converted with
            // FuncionesComunes.NNInt64 only when the Auth is built.
            string sCuit         = LeerValorServicio(sPath, Tarea, "CUIT", "");

            // Everything from here on is inside this try, so its finally calls DesConectar even
            // when Conectar itself threw.
            try
            {
                // The environment is opened before any ticket is requested, so a database failure
                // stops the method here, and the outer catch records it as an Error line.
                oEntorno.Conectar();

                LoginTicket loTA = null;
                // Catches failures from the ticket request and from building the proxy and Auth.
                // They are written with the same Error prefix as connection failures from the
                // outer catch, so only the message tells the two apart.
                try
                {
                    sResultado += FuncionesComunes.Now().ToString() + " CertPath: " + sCertPath + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " KeyPath : " + sKeyPath  + "\n";
                    // The key password itself never reaches the output: a non-empty value is shown
                    // as four asterisks and an empty one as nothing, which only shows whether one
                    // was configured.
                    sResultado += FuncionesComunes.Now().ToString() + " sTRA    : " + (string.IsNullOrEmpty(sKeyPass) ? "" : "****") + "\n";
                    loTA = new LoginTicket();

                    // Paso markers have no trailing newline, so each runs into the next timestamp
                    // on the same line. If the ticket request throws, the text ends with the Paso
                    // 01 marker followed directly by the Error entry and no Paso 02, which places
                    // the failure inside ObtenerLoginTicketResponse.
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 01";
                    // Passes the certificate path, key path and key password from settings, with
                    // false as the fourth argument, the CUIT as text, and an empty string as the
                    // sixth. Token, Sign and the other properties read below are only filled in
                    // after this call returns.
                    loTA.ObtenerLoginTicketResponse(sCertPath, sKeyPath, sKeyPass, false, sCuit, "");
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 02";
                    // The token and sign are written into the returned text exactly as received.
                    sResultado += FuncionesComunes.Now().ToString() + " Token            : " + loTA.Token + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Sign             : " + loTA.Sign + "\n";
                    // GenerationTime and ExpirationTime go through FuncionesComunes.NNString
                    // before concatenation. Token, Sign and Service are concatenated directly,
                    // where a null adds nothing under C# string concatenation.
                    sResultado += FuncionesComunes.Now().ToString() + " GenerationTime   : " + FuncionesComunes.NNString(loTA.GenerationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " ExpirationTime   : " + FuncionesComunes.NNString(loTA.ExpirationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Service          : " + loTA.Service + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " UniqueId         : " + loTA.UniqueId.ToString() + "\n";

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 03";
                    // Copied to locals so the Auth below carries the same values that were just
                    // written to the trace.
                    string sToken = loTA.Token;
                    string sSign  = loTA.Sign;
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 04";

                    // 2. INICIALIZAR EL WEB SERVICE DEL ENTORNO AGROPECUARIO
                    var wsObj = new WSLSP.LspService();
                    // The endpoint comes only from the WS_URL setting, whose default is an empty
                    // string.
                    wsObj.Url = sWsUrl;

                    // The Auth is the only argument of the query; cuit receives the Int64 produced
                    // by NNInt64 from the CUIT text.
                    var wsAuth = new WSLSP.Auth
                    {
                        token = sToken,
                        sign  = sSign,
                        cuit  = FuncionesComunes.NNInt64(sCuit)
                    };

                    // ServicePointManager is static, so this assignment affects certificate checks
                    // for every later HTTPS request in the process, not only this proxy. It is
                    // assigned before consultarRazas so the call below already uses
                    // ValidarCertificado.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =            ValidarCertificado;

                    // Isolates the query itself. A failing call is recorded as a Paso 40 line with
                    // the exception message, and the method still returns everything traced so
                    // far.
                    try
                    {
                        // One round trip returns both the service errors and the raza rows in the
                        // same response object.
                        var response = wsObj.consultarRazas(wsAuth);

                        // A null response produces only the Paso 30 marker and no rows.
                        if (response != null)
                        {
                            // Service-reported errors are written first, as codigo, a pipe and
                            // descripcion, so a response carrying both errors and rows lists the
                            // errors above the rows.
                            if (response.errores != null)
                            {
                                foreach (var err in response.errores)
                                {
                                    sResultado += err.codigo + "|" + err.descripcion + "\n";
                                }
                            }

                            // A null array adds nothing. Each raza becomes one line; for example
                            // codigo 5 with descripcion X gives 5, a tab, X and a newline.
                            if (response.raza != null)
                            {
                                foreach (var raza in response.raza)
                                {
                                    sResultado += raza.codigo + "\t"
                                                    + raza.descripcion + "\n";
                                }
                            }
                        }
                        else
                        {
                            // This marker also has no newline, so on this path it is the last text
                            // in the result.
                            sResultado += FuncionesComunes.Now().ToString() + " Paso 30";
                        }
                    }
                    catch (Exception ex)
                    {
                        // The Paso 40 prefix separates query failures from the Error lines written
                        // for ticket and connection failures.
                        sResultado += FuncionesComunes.Now().ToString() + " Paso 40:" + ex.Message + "\n";
                    }
                }
                catch (Exception ex)
                {
                    // Ticket or proxy setup failed; no query was attempted.
                    sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
                }
            }
            catch (Exception ex)
            {
                // Reached when Conectar throws, before any ticket trace is written.
                sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
            }
            finally
            {
                // Runs on every path that reached the outer try, including a failed Conectar.
                oEntorno.DesConectar();
            }

            // The trace and rows are returned whether or not an exception was caught above.
            return sResultado;
        }

        /// <summary>
        /// Same sequence as DoCAE_wslsp_ConsultaRazas, but it calls consultarCategorias and writes
        /// each response.categoria entry as codigo, a tab and descripcion.
        /// </summary>
        public string DoCAE_wslsp_ConsultaCategorias(string sPath, string Tarea)
        {
            string sResultado = "";
            // Uses the same setting keys and defaults as the other methods, so all six share one
            // database configuration for a given sPath and Tarea. A non-numeric BD_PORT throws
            // here, outside any try block.
            var oEntorno = new SylaVel.Entorno(FuncionesComunes.EMotores.MARIA)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "BD_SERVER", "servidor-bd.example"),
                Base = LeerValorServicio(sPath, Tarea, "BD_BASE", "bdEjemplo"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "BD_PORT", "3308")),
                User = LeerValorServicio(sPath, Tarea, "BD_USERID", "usuario_bd"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "BD_PASSWORD", 
                                                      EncriptarCadena("CAMBIAR_CLAVE")))
            };

            // Parámetros del WSLSP
            string sCertPath     = LeerValorServicio(sPath, Tarea, "CERT_PATH", "");
            string sKeyPath      = LeerValorServicio(sPath, Tarea, "KEY_PATH", "");
            string sKeyPass      = LeerValorServicio(sPath, Tarea, "KEY_PASSWORD", "");
            string sWsUrl        = LeerValorServicio(sPath, Tarea, "WS_URL", "");
            // As in the other methods, CUIT is read as text and only converted to Int64 for the
            // Auth.
            string sCuit         = LeerValorServicio(sPath, Tarea, "CUIT", "");

            try
            {
                // A connection failure skips the ticket request and is logged by the outer catch.
                oEntorno.Conectar();

                LoginTicket loTA = null;
                try
                {
                    sResultado += FuncionesComunes.Now().ToString() + " CertPath: " + sCertPath + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " KeyPath : " + sKeyPath  + "\n";
                    // Only reports whether a key password was configured, never its value.
                    sResultado += FuncionesComunes.Now().ToString() + " sTRA    : " + (string.IsNullOrEmpty(sKeyPass) ? "" : "****") + "\n";
                    loTA = new LoginTicket();

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 01";
                    // A fresh ticket is requested on every call; nothing here reuses the one
                    // obtained by a previous method.
                    loTA.ObtenerLoginTicketResponse(sCertPath, sKeyPath, sKeyPass, false, sCuit, "");
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 02";
                    sResultado += FuncionesComunes.Now().ToString() + " Token            : " + loTA.Token + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Sign             : " + loTA.Sign + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " GenerationTime   : " + FuncionesComunes.NNString(loTA.GenerationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " ExpirationTime   : " + FuncionesComunes.NNString(loTA.ExpirationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Service          : " + loTA.Service + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " UniqueId         : " + loTA.UniqueId.ToString() + "\n";

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 03";
                    string sToken = loTA.Token;
                    string sSign  = loTA.Sign;
                    // Paso 03 and Paso 04 bracket the copy of the token and sign, and run into the
                    // next entry because they have no newline.
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 04";

                    // 2. INICIALIZAR EL WEB SERVICE DEL ENTORNO AGROPECUARIO
                    var wsObj = new WSLSP.LspService();
                    wsObj.Url = sWsUrl;

                    var wsAuth = new WSLSP.Auth
                    {
                        token = sToken,
                        sign  = sSign,
                        cuit  = FuncionesComunes.NNInt64(sCuit)
                    };

                    // Replaces the static validation callback for the whole process before the
                    // query is sent.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =            ValidarCertificado;

                    try
                    {
                        // Errors from this call are caught below and written as a Paso 40 line.
                        var response = wsObj.consultarCategorias(wsAuth);

                        if (response != null)
                        {
                            if (response.errores != null)
                            {
                                foreach (var err in response.errores)
                                {
                                    sResultado += err.codigo + "|" + err.descripcion + "\n";
                                }
                            }

                            // Categories follow any service errors; a null array adds no rows.
                            if (response.categoria != null)
                            {
                                foreach (var categoria in response.categoria)
                                {
                                    sResultado += categoria.codigo + "\t"
                                                    + categoria.descripcion + "\n";
                                }
                            }
                        }
                        else
                        {
                            // Recorded without a newline when the service returns no response
                            // object.
                            sResultado += FuncionesComunes.Now().ToString() + " Paso 30";
                        }
                    }
                    catch (Exception ex)
                    {
                        sResultado += FuncionesComunes.Now().ToString() + " Paso 40:" + ex.Message + "\n";
                    }
                }
                catch (Exception ex)
                {
                    sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
                }
            }
            catch (Exception ex)
            {
                sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
            }
            finally
            {
                // Runs even if Conectar threw.
                oEntorno.DesConectar();
            }

            return sResultado;
        }

        /// <summary>
        /// Same sequence as the other methods, querying consultarTiposLiquidacion and writing each
        /// response.tipoLiquidacion entry as codigo, a tab and descripcion.
        /// </summary>
        public string DoCAE_wslsp_ConsultaTiposLiq(string sPath, string Tarea)
        {
            string sResultado = "";

            // Settings are read before any try block, so a failure here, such as a non-numeric
            // BD_PORT, reaches the caller as an exception instead of a line in the result.
            var oEntorno = new SylaVel.Entorno(FuncionesComunes.EMotores.MARIA)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "BD_SERVER", "servidor-bd.example"),
                Base = LeerValorServicio(sPath, Tarea, "BD_BASE", "bdEjemplo"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "BD_PORT", "3308")),
                User = LeerValorServicio(sPath, Tarea, "BD_USERID", "usuario_bd"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "BD_PASSWORD", 
                                                      EncriptarCadena("CAMBIAR_CLAVE")))
            };

            // Parámetros del WSLSP
            string sCertPath     = LeerValorServicio(sPath, Tarea, "CERT_PATH", "");
            string sKeyPath      = LeerValorServicio(sPath, Tarea, "KEY_PATH", "");
            string sKeyPass      = LeerValorServicio(sPath, Tarea, "KEY_PASSWORD", "");
            string sWsUrl        = LeerValorServicio(sPath, Tarea, "WS_URL", "");
            string sCuit         = LeerValorServicio(sPath, Tarea, "CUIT", "");

            try
            {
                // The environment must be connected before the ticket step; a failure here goes
                // straight to the outer catch.
                oEntorno.Conectar();

                LoginTicket loTA = null;
                try
                {
                    sResultado += FuncionesComunes.Now().ToString() + " CertPath: " + sCertPath + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " KeyPath : " + sKeyPath  + "\n";
                    // A non-empty key password appears only as four asterisks.
                    sResultado += FuncionesComunes.Now().ToString() + " sTRA    : " + (string.IsNullOrEmpty(sKeyPass) ? "" : "****") + "\n";
                    loTA = new LoginTicket();

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 01";
                    // If this throws, the middle catch appends an Error line and the query below
                    // is never made.
                    loTA.ObtenerLoginTicketResponse(sCertPath, sKeyPath, sKeyPass, false, sCuit, "");
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 02";
                    sResultado += FuncionesComunes.Now().ToString() + " Token            : " + loTA.Token + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Sign             : " + loTA.Sign + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " GenerationTime   : " + FuncionesComunes.NNString(loTA.GenerationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " ExpirationTime   : " + FuncionesComunes.NNString(loTA.ExpirationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Service          : " + loTA.Service + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " UniqueId         : " + loTA.UniqueId.ToString() + "\n";

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 03";
                    string sToken = loTA.Token;
                    string sSign  = loTA.Sign;
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 04";

                    // 2. INICIALIZAR EL WEB SERVICE DEL ENTORNO AGROPECUARIO
                    var wsObj = new WSLSP.LspService();
                    wsObj.Url = sWsUrl;

                    var wsAuth = new WSLSP.Auth
                    {
                        token = sToken,
                        sign  = sSign,
                        cuit  = FuncionesComunes.NNInt64(sCuit)
                    };

                    // Assigned on every call; because the property is static, the last assignment
                    // applies to all HTTPS traffic in the process.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =            ValidarCertificado;

                    try
                    {
                        // Errors and rows come back together in one response object.
                        var response = wsObj.consultarTiposLiquidacion(wsAuth);

                        if (response != null)
                        {
                            // Service errors are listed before any rows, each as codigo, a pipe
                            // and descripcion.
                            if (response.errores != null)
                            {
                                foreach (var err in response.errores)
                                {
                                    sResultado += err.codigo + "|" + err.descripcion + "\n";
                                }
                            }

                            // For example, an entry with codigo 2 and descripcion Y gives 2, a
                            // tab, Y and a newline.
                            if (response.tipoLiquidacion != null)
                            {
                                foreach (var tipoliq in response.tipoLiquidacion)
                                {
                                    sResultado += tipoliq.codigo + "\t"
                                                    + tipoliq.descripcion + "\n";
                                }
                            }
                        }
                        else
                        {
                            // No rows and no error list on this path, only the marker.
                            sResultado += FuncionesComunes.Now().ToString() + " Paso 30";
                        }
                    }
                    catch (Exception ex)
                    {
                        sResultado += FuncionesComunes.Now().ToString() + " Paso 40:" + ex.Message + "\n";
                    }
                }
                catch (Exception ex)
                {
                    sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
                }
            }
            catch (Exception ex)
            {
                sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
            }
            finally
            {
                // Called whether or not Conectar succeeded.
                oEntorno.DesConectar();
            }

            return sResultado;
        }

                /// <summary>
                /// Same sequence as the other methods, calling consultarCaracteresParticipante and
                /// writing each response.caracter entry as codigo, a tab and descripcion.
                /// </summary>
                public string DoCAE_wslsp_ConsultaCaracteres(string sPath, string Tarea)
        {
            string sResultado = "";

            // The BD_PASSWORD default is encrypted before being decrypted, so both paths hand
            // DesEncriptarCadena the same form of value.
            var oEntorno = new SylaVel.Entorno(FuncionesComunes.EMotores.MARIA)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "BD_SERVER", "servidor-bd.example"),
                Base = LeerValorServicio(sPath, Tarea, "BD_BASE", "bdEjemplo"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "BD_PORT", "3308")),
                User = LeerValorServicio(sPath, Tarea, "BD_USERID", "usuario_bd"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "BD_PASSWORD", EncriptarCadena("CAMBIAR_CLAVE")))
            };

            // Parámetros del WSLSP
            string sCertPath     = LeerValorServicio(sPath, Tarea, "CERT_PATH", "");
            string sKeyPath      = LeerValorServicio(sPath, Tarea, "KEY_PATH", "");
            string sKeyPass      = LeerValorServicio(sPath, Tarea, "KEY_PASSWORD", "");
            string sWsUrl        = LeerValorServicio(sPath, Tarea, "WS_URL", "");
            string sCuit         = LeerValorServicio(sPath, Tarea, "CUIT", "");

            try
            {
                oEntorno.Conectar();

                LoginTicket loTA = null;
                try
                {
                    sResultado += FuncionesComunes.Now().ToString() + " CertPath: " + sCertPath + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " KeyPath : " + sKeyPath  + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " sTRA    : " + (string.IsNullOrEmpty(sKeyPass) ? "" : "****") + "\n";
                    loTA = new LoginTicket();

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 01";
                    // Ticket request with the same arguments as in the other methods; its Token
                    // and Sign feed the Auth below.
                    loTA.ObtenerLoginTicketResponse(sCertPath, sKeyPath, sKeyPass, false, sCuit, "");
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 02";
                    sResultado += FuncionesComunes.Now().ToString() + " Token            : " + loTA.Token + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Sign             : " + loTA.Sign + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " GenerationTime   : " + FuncionesComunes.NNString(loTA.GenerationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " ExpirationTime   : " + FuncionesComunes.NNString(loTA.ExpirationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Service          : " + loTA.Service + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " UniqueId         : " + loTA.UniqueId.ToString() + "\n";

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 03";
                    string sToken = loTA.Token;
                    string sSign  = loTA.Sign;
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 04";

                    // 2. INICIALIZAR EL WEB SERVICE DEL ENTORNO AGROPECUARIO
                    var wsObj = new WSLSP.LspService();
                    wsObj.Url = sWsUrl;

                    var wsAuth = new WSLSP.Auth
                    {
                        token = sToken,
                        sign  = sSign,
                        cuit  = FuncionesComunes.NNInt64(sCuit)
                    };

                    // Set before the query so that this request's server certificate is checked by
                    // ValidarCertificado.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =            ValidarCertificado;

                    try
                    {
                        // A failure here is recorded with the Paso 40 prefix and does not stop the
                        // method from returning.
                        var response = wsObj.consultarCaracteresParticipante(wsAuth);

                        if (response != null)
                        {
                            if (response.errores != null)
                            {
                                foreach (var err in response.errores)
                                {
                                    sResultado += err.codigo + "|" + err.descripcion + "\n";
                                }
                            }

                            // A null array adds nothing; otherwise each entry becomes one
                            // tab-separated line.
                            if (response.caracter != null)
                            {
                                foreach (var caracter in response.caracter)
                                {
                                    sResultado += caracter.codigo + "\t"
                                                    + caracter.descripcion + "\n";
                                }
                            }
                        }
                        else
                        {
                            // The null-response marker, without a trailing newline.
                            sResultado += FuncionesComunes.Now().ToString() + " Paso 30";
                        }
                    }
                    catch (Exception ex)
                    {
                        sResultado += FuncionesComunes.Now().ToString() + " Paso 40:" + ex.Message + "\n";
                    }
                }
                catch (Exception ex)
                {
                    sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
                }
            }
            catch (Exception ex)
            {
                sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
            }
            finally
            {
                // Always reached once the outer try has started.
                oEntorno.DesConectar();
            }

            return sResultado;
        }

        /// <summary>
        /// Same sequence as the other methods, calling consultarMotivos and writing each
        /// response.motivo entry as codigo, a tab and descripcion.
        /// </summary>
        public string DoCAE_wslsp_ConsultaMotivos(string sPath, string Tarea)
        {
            string sResultado = "";

            // Same database settings and defaults as the other five methods.
            var oEntorno = new SylaVel.Entorno(FuncionesComunes.EMotores.MARIA)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "BD_SERVER", "servidor-bd.example"),
                Base = LeerValorServicio(sPath, Tarea, "BD_BASE", "bdEjemplo"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "BD_PORT", "3308")),
                User = LeerValorServicio(sPath, Tarea, "BD_USERID", "usuario_bd"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "BD_PASSWORD", EncriptarCadena("CAMBIAR_CLAVE")))
            };

            // Parámetros del WSLSP
            string sCertPath     = LeerValorServicio(sPath, Tarea, "CERT_PATH", "");
            string sKeyPath      = LeerValorServicio(sPath, Tarea, "KEY_PATH", "");
            string sKeyPass      = LeerValorServicio(sPath, Tarea, "KEY_PASSWORD", "");
            string sWsUrl        = LeerValorServicio(sPath, Tarea, "WS_URL", "");
            string sCuit         = LeerValorServicio(sPath, Tarea, "CUIT", "");

            try
            {
                oEntorno.Conectar();

                LoginTicket loTA = null;
                try
                {
                    sResultado += FuncionesComunes.Now().ToString() + " CertPath: " + sCertPath + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " KeyPath : " + sKeyPath  + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " sTRA    : " + (string.IsNullOrEmpty(sKeyPass) ? "" : "****") + "\n";
                    loTA = new LoginTicket();

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 01";
                    // After this call, the ticket fields below are traced and then used for the
                    // Auth.
                    loTA.ObtenerLoginTicketResponse(sCertPath, sKeyPath, sKeyPass, false, sCuit, "");
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 02";
                    sResultado += FuncionesComunes.Now().ToString() + " Token            : " + loTA.Token + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Sign             : " + loTA.Sign + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " GenerationTime   : " + FuncionesComunes.NNString(loTA.GenerationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " ExpirationTime   : " + FuncionesComunes.NNString(loTA.ExpirationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Service          : " + loTA.Service + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " UniqueId         : " + loTA.UniqueId.ToString() + "\n";

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 03";
                    string sToken = loTA.Token;
                    string sSign  = loTA.Sign;
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 04";

                    // 2. INICIALIZAR EL WEB SERVICE DEL ENTORNO AGROPECUARIO
                    var wsObj = new WSLSP.LspService();
                    wsObj.Url = sWsUrl;

                    var wsAuth = new WSLSP.Auth
                    {
                        token = sToken,
                        sign  = sSign,
                        cuit  = FuncionesComunes.NNInt64(sCuit)
                    };

                    // Static assignment that stays in effect for later requests in the process.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =            ValidarCertificado;

                    try
                    {
                        // A single query, whose response holds errores and motivo side by side.
                        var response = wsObj.consultarMotivos(wsAuth);

                        if (response != null)
                        {
                            if (response.errores != null)
                            {
                                foreach (var err in response.errores)
                                {
                                    sResultado += err.codigo + "|" + err.descripcion + "\n";
                                }
                            }

                            // Rows are written after the error list, so in the result errors
                            // appear above motivos.
                            if (response.motivo != null)
                            {
                                foreach (var motivo in response.motivo)
                                {
                                    sResultado += motivo.codigo + "\t"
                                                    + motivo.descripcion + "\n";
                                }
                            }
                        }
                        else
                        {
                            // A null response leaves only this marker.
                            sResultado += FuncionesComunes.Now().ToString() + " Paso 30";
                        }
                    }
                    catch (Exception ex)
                    {
                        sResultado += FuncionesComunes.Now().ToString() + " Paso 40:" + ex.Message + "\n";
                    }
                }
                catch (Exception ex)
                {
                    sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
                }
            }
            catch (Exception ex)
            {
                sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
            }
            finally
            {
                // Runs after success, after a caught failure and after a failed Conectar.
                oEntorno.DesConectar();
            }

            return sResultado;
        }

        /// <summary>
        /// Follows the shared sequence but calls consultarTributos and writes each response.tributo
        /// entry as codigo, a tab and descripcion.
        /// </summary>
        public string DoCAE_wslsp_ConsultaTipoImpuestos(string sPath, string Tarea)
        {
            string sResultado = "";
            // As elsewhere, settings are read outside the try blocks, so parsing errors propagate
            // to the caller.
            var oEntorno = new SylaVel.Entorno(FuncionesComunes.EMotores.MARIA)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "BD_SERVER", "servidor-bd.example"),
                Base = LeerValorServicio(sPath, Tarea, "BD_BASE", "bdEjemplo"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "BD_PORT", "3308")),
                User = LeerValorServicio(sPath, Tarea, "BD_USERID", "usuario_bd"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "BD_PASSWORD", 
                                                      EncriptarCadena("CAMBIAR_CLAVE")))
            };

            // Parámetros del WSLSP
            string sCertPath     = LeerValorServicio(sPath, Tarea, "CERT_PATH", "");
            string sKeyPath      = LeerValorServicio(sPath, Tarea, "KEY_PATH", "");
            string sKeyPass      = LeerValorServicio(sPath, Tarea, "KEY_PASSWORD", "");
            string sWsUrl        = LeerValorServicio(sPath, Tarea, "WS_URL", "");
            string sCuit         = LeerValorServicio(sPath, Tarea, "CUIT", "");

            try
            {
                oEntorno.Conectar();

                LoginTicket loTA = null;
                try
                {
                    sResultado += FuncionesComunes.Now().ToString() + " CertPath: " + sCertPath + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " KeyPath : " + sKeyPath  + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " sTRA    : " + (string.IsNullOrEmpty(sKeyPass) ? "" : "****") + "\n";
                    loTA = new LoginTicket();

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 01";
                    // A ticket failure skips the query and is written as an Error line by the
                    // middle catch.
                    loTA.ObtenerLoginTicketResponse(sCertPath, sKeyPath, sKeyPass, false, sCuit, "");
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 02";
                    sResultado += FuncionesComunes.Now().ToString() + " Token            : " + loTA.Token + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Sign             : " + loTA.Sign + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " GenerationTime   : " + FuncionesComunes.NNString(loTA.GenerationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " ExpirationTime   : " + FuncionesComunes.NNString(loTA.ExpirationTime) + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " Service          : " + loTA.Service + "\n";
                    sResultado += FuncionesComunes.Now().ToString() + " UniqueId         : " + loTA.UniqueId.ToString() + "\n";

                    sResultado += FuncionesComunes.Now().ToString() + " Paso 03";
                    string sToken = loTA.Token;
                    string sSign  = loTA.Sign;
                    sResultado += FuncionesComunes.Now().ToString() + " Paso 04";

                    // 2. INICIALIZAR EL WEB SERVICE DEL ENTORNO AGROPECUARIO
                    var wsObj = new WSLSP.LspService();
                    wsObj.Url = sWsUrl;

                    var wsAuth = new WSLSP.Auth
                    {
                        token = sToken,
                        sign  = sSign,
                        cuit  = FuncionesComunes.NNInt64(sCuit)
                    };

                    // Must be set before consultarTributos so the call uses ValidarCertificado.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =            ValidarCertificado;

                    try
                    {
                        // Any exception from this call becomes a Paso 40 line in the result.
                        var response = wsObj.consultarTributos(wsAuth);

                        if (response != null)
                        {
                            if (response.errores != null)
                            {
                                foreach (var err in response.errores)
                                {
                                    sResultado += err.codigo + "|" + err.descripcion + "\n";
                                }
                            }

                            // Each tributo gives one line; for example codigo 7 with descripcion Z
                            // gives 7, a tab, Z and a newline.
                            if (response.tributo != null)
                            {
                                foreach (var tributo in response.tributo)
                                {
                                    sResultado += tributo.codigo + "\t"
                                                    + tributo.descripcion + "\n";
                                }
                            }
                        }
                        else
                        {
                            // Marker for a null response, with no rows following.
                            sResultado += FuncionesComunes.Now().ToString() + " Paso 30";
                        }
                    }
                    catch (Exception ex)
                    {
                        sResultado += FuncionesComunes.Now().ToString() + " Paso 40:" + ex.Message + "\n";
                    }
                }
                catch (Exception ex)
                {
                    sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
                }
            }
            catch (Exception ex)
            {
                sResultado += FuncionesComunes.Now().ToString() + " Error:" + ex.Message + "\n";
            }
            finally
            {
                // Runs on every path that reached the outer try.
                oEntorno.DesConectar();
            }

            // Returns the accumulated trace, any service errors and the tributo rows as a single
            // string.
            return sResultado;
        }
    }
}
