/*
 * Runs diagnostic calls against the domestic (WSFEv1) and export (WSFEXv1) invoicing web services
 * and returns what happened as a timestamped text report. Each public method reads its settings
 * with LeerValorServicio from the path and task, builds a one-off unpooled Entorno for the
 * database, and, where a call needs credentials, gets a login ticket whose Token and Sign, with
 * the configured CUIT, go into the service request. Nested try blocks turn connection, login and
 * service failures into report lines, each with its own prefix. Each method also sets the
 * process-wide certificate validation callback before its first invoicing call.
 */
using BE_Contabilidad;
using SylaVel;
using BE_Tesoreria;
using Comunes;
using FastReport;
using System;
using System.Data;
using System.Net;
using System.Net.Security;
using System.Net.Sockets;
using System.Xml;
using System.Xml.Serialization;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        /// <summary>
        /// Lists the voucher types known to the domestic service. It returns a timestamped text
        /// report rather than throwing.
        /// </summary>
        public string DoCAE_wsfev1_ConsultaTiposCompro(string sPath, string Tarea)
        {
            // The report starts with a line break, so it can be appended after earlier text.
            string oText = Comunes.FuncionesComunes.sVbCrLf();

            // A dedicated, unpooled environment is used so this diagnostic does not share a
            // connection with other work.
            Entorno oEntornoLocal = new Entorno(Comunes.FuncionesComunes.EMotores.SQL2000)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "DBSERVER", "Servidor"),
                Base = LeerValorServicio(sPath, Tarea, "DBDATABASE", "Base de datos"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "DBPORT", "1433")),
                User = LeerValorServicio(sPath, Tarea, "DBUSER", "Login"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "DBPASS", EncriptarCadena("No hay password")))
            };

            // Entidad.Presentacion.Codigo and Entidad.Url default to "NuevoConcepto". The
            // certificate, key and CUIT default to empty. sPresentacion is the second login
            // argument, and the report prints it under the "Private Key" label, while sClave is
            // passed on but never printed.
            var sPresentacion = LeerValorServicio(sPath, Tarea, "Entidad.Presentacion.Codigo", "NuevoConcepto");
            var sCertificado = LeerValorServicio(sPath, Tarea, "Entidad.Certificado", "");
            var sClave = LeerValorServicio(sPath, Tarea, "Entidad.Clave", "");
            var sUrl = LeerValorServicio(sPath, Tarea, "Entidad.Url", "NuevoConcepto");
            var sCuit = LeerValorServicio(sPath, Tarea, "Entidad.CUIT", "");

            // Settings are read and int.Parse runs on DBPORT before this try starts. A non-numeric
            // port therefore throws out of the method instead of becoming a report line.
            try
            {
                // Nothing below reads from this connection. A failure here still skips the login
                // and the query and goes straight to the outer catch.
                oEntornoLocal.Conectar();
                JaldaVan.ServiciosEncriptados.LoginTicket LoginTicket = null;

                try
                {
                    // These lines are written before the login. A report that stops after them
                    // still shows which certificate and URL were in use when the login failed.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Certificado: " + sCertificado + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Private Key: " + sPresentacion + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> URL: " + sUrl + FuncionesComunes.sVbCrLf();

                    LoginTicket = new JaldaVan.ServiciosEncriptados.LoginTicket();

                    // No line break follows "Inicio Login Ticket", so "Fin Login Ticket" lands on
                    // the same line. If the login throws, the "Login:" message continues that same
                    // line instead.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Login Ticket";
                    // The last argument fixes the environment to "produccion", so this diagnostic
                    // always logs in against production whatever URL is configured.
                    LoginTicket.ObtenerLoginTicketResponse(sCertificado, sPresentacion, sClave, false, sCuit, "produccion");
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Fin Login Ticket";

                    // Token and Sign are never written in clear. A non-empty value shows as
                    // asterisks and an empty one as nothing, so the report only shows whether they
                    // arrived.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Token: " + (string.IsNullOrEmpty(LoginTicket.Token) ? "" : "********") + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Sign: " + (string.IsNullOrEmpty(LoginTicket.Sign) ? "" : "********") + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> GenerationTime: " + FuncionesComunes.NNString(LoginTicket.GenerationTime) + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> ExpirationTime: " + FuncionesComunes.NNString(LoginTicket.ExpirationTime) + FuncionesComunes.sVbCrLf();
                    // Service is concatenated without NNString. A null string simply adds nothing
                    // in C# concatenation.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Service: " + LoginTicket.Service + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> UniqueId: " + LoginTicket.UniqueId.ToString() + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Asignación";

                    // The "Inicio/Fin Asignación" pair brackets this copy, so a failure while
                    // reading the ticket shows up between those two markers.
                    var sToken = LoginTicket.Token;
                    var sSign = LoginTicket.Sign;

                    oText = oText + FuncionesComunes.Now().ToString() + " >> Fin Asignación";

                    // The URL comes from Entidad.Url. When the key is absent, the default
                    // "NuevoConcepto" is assigned as the endpoint.
                    JaldaVan.WSFEv1.Service _wsfev1 = new JaldaVan.WSFEv1.Service() { Url = sUrl };
                    // This one request object authenticates the single parameter call below. The
                    // CUIT setting is turned into a long through NNInt64.
                    JaldaVan.WSFEv1.FEAuthRequest oFEAuthRequest = new WSFEv1.FEAuthRequest()
                    {
                        Token = sToken,
                        Sign = sSign,
                        Cuit = FuncionesComunes.NNInt64(sCuit)
                    };

                    // The callback is process-wide on ServicePointManager, so setting it here also
                    // affects every later HTTPS call in the process. It must be in place before
                    // the first service call.
                    ServicePointManager.ServerCertificateValidationCallback =
                         new RemoteCertificateValidationCallback(ValidarCertificado);

                    // The inner try keeps a web service failure apart from a login failure. Each
                    // failure gets its own prefix ("Mensaje" versus "Login") in the report.
                    try
                    {
                        // One response carries the voucher type list together with its Errors and
                        // Events collections.
                        WSFEv1.CbteTipoResponse ret = _wsfev1.FEParamGetTiposCbte(oFEAuthRequest);

                        if (ret != null)
                        {
                            // Service errors are written as "Code: Msg" before the type list, so
                            // they head the output.
                            if (ret.Errors != null)
                            {
                                foreach (var oErr in ret.Errors)
                                {
                                    oText = oText + FuncionesComunes.NNString(oErr.Code) + ": " + FuncionesComunes.NNString(oErr.Msg) + FuncionesComunes.sVbCrLf();
                                }
                            }

                            // Each voucher type is written as "Id - Desc", one per line.
                            foreach (var oItem in ret.ResultGet)
                            {
                                // For example, a type with Id 1 and Desc "Factura A" is written as
                                // "1 - Factura A".
                                oText = oText + oItem.Id.ToString() + " - " + oItem.Desc + FuncionesComunes.sVbCrLf();
                            }
                        }
                        else
                        {
                            // No line break is added here, so any text that follows continues on
                            // this line.
                            oText = oText + FuncionesComunes.Now().ToString() + " >> Error: Sin respuesta del WS";
                        }

                        if (ret.Errors != null)
                        {
                            foreach (var oErr in ret.Errors)
                            {
                                oText = oText + FuncionesComunes.NNString(oErr.Code) + ": " + FuncionesComunes.NNString(oErr.Msg) + FuncionesComunes.sVbCrLf();
                            }
                        }
                        // Events use " - " as the separator where errors use ": ". That is the
                        // only way to tell the two kinds of line apart in the report.
                        if (ret.Events != null)
                        {
                            foreach (var oEvt in ret.Events)
                            {
                                oText = oText + FuncionesComunes.NNString(oEvt.Code) + " - " + FuncionesComunes.NNString(oEvt.Msg) + FuncionesComunes.sVbCrLf();
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        // "Mensaje" marks a failure of the parameter call itself, after the login
                        // and the request setup have succeeded.
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Mensaje: " + ex.Message + FuncionesComunes.sVbCrLf();
                    }
                }
                catch (Exception ex)
                {
                    // This catch receives anything thrown from the Certificado line up to the
                    // callback assignment. That includes ObtenerLoginTicketResponse and reading
                    // the ticket's fields.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Login: " + ex.Message + FuncionesComunes.sVbCrLf();
                }
            }
            catch (Exception ex)
            {
                // Everything after Conectar has its own catch, so in practice this catch reports
                // database connection failures.
                oText = oText + FuncionesComunes.Now().ToString() + " >> Conectar Servidor: " + ex.Message + FuncionesComunes.sVbCrLf();
            }
            finally
            {
                // DesConectar runs on every path, including after Conectar itself failed.
                oEntornoLocal.DesConectar();
            }

            // Errors never propagate from inside the try. The caller always gets text, and must
            // read it to tell success from failure.
            return oText;
        }

        /// <summary>
        /// Connectivity check against the domestic invoicing service. FEDummy needs no ticket, so
        /// no login is done here.
        /// </summary>
        public string DoCAE_wsfev1_Dummy(string sPath, string Tarea)
        {
            string oText = Comunes.FuncionesComunes.sVbCrLf();

            // Here DBDATABASE defaults to "No hay base" rather than "Base de datos". The default
            // acts as a sentinel that the check below looks for.
            Entorno oEntornoLocal = new Entorno(Comunes.FuncionesComunes.EMotores.SQL2000)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "DBSERVER", "Servidor"),
                Base = LeerValorServicio(sPath, Tarea, "DBDATABASE", "No hay base"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "DBPORT", "1433")),
                User = LeerValorServicio(sPath, Tarea, "DBUSER", "Login"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "DBPASS", EncriptarCadena("No hay password")))
            };
            // None of these Entidad settings is used below. The dummy call takes no credentials,
            // so only the database settings affect this method.
            var sPresentacion = LeerValorServicio(sPath, Tarea, "Entidad.Presentacion.Codigo", "NuevoConcepto");
            var sCertificado = LeerValorServicio(sPath, Tarea, "Entidad.Certificado", "");
            var sClave = LeerValorServicio(sPath, Tarea, "Entidad.Clave", "");
            var sUrl = LeerValorServicio(sPath, Tarea, "Entidad.Url", "NuevoConcepto");
            var sCuit = LeerValorServicio(sPath, Tarea, "Entidad.CUIT", "");

            // The callback assignment sits inside this try, so a failure there is reported as
            // "Conectar Servidor" along with database errors.
            try
            {
                ServicePointManager.ServerCertificateValidationCallback =
                     new RemoteCertificateValidationCallback(ValidarCertificado);

                // With the "No hay base" default, the dummy check runs without opening a database
                // connection. DesConectar in finally still runs either way.
                if (oEntornoLocal.Base != "No hay base")
                {
                    oEntornoLocal.Conectar();
                }

                // No Url is assigned, so the proxy uses its built-in default endpoint and not
                // Entidad.Url.
                JaldaVan.WSFEv1.Service _wsfev1 = new JaldaVan.WSFEv1.Service();
                // This placeholder is overwritten by FEDummy's result. If FEDummy throws, the
                // catch runs and the placeholder is never read.
                JaldaVan.WSFEv1.DummyResponse ret = new WSFEv1.DummyResponse();
                try
                {
                    // The first status line follows "Inicio Dummy" on the same line, because no
                    // line break separates them.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Dummy";
                    ret = _wsfev1.FEDummy();
                    // The three server statuses are appended exactly as the service returns them,
                    // one per line.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> AppServer: " + ret.AppServer + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> AuthServer: " + ret.AuthServer + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> DbServer: " + ret.DbServer + FuncionesComunes.sVbCrLf();
                }
                catch (Exception ex)
                {
                    // "Mensaje" here means the dummy call failed. A database failure appears as
                    // "Conectar Servidor" instead.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Mensaje: " + ex.Message + FuncionesComunes.sVbCrLf();
                }
            }
            catch (Exception ex)
            {
                oText = oText + FuncionesComunes.Now().ToString() + " >> Conectar Servidor: " + ex.Message + FuncionesComunes.sVbCrLf();
            }
            finally
            {
                oEntornoLocal.DesConectar();
            }

            return oText;
        }

        /// <summary>
        /// Asks for the last authorized number of each configured domestic voucher. It uses the "A"
        /// rows of Ventas.dbo.Comprobantes, or the fixed table when no database is configured.
        /// </summary>
        public string DoCAE_wsfev1_LastComp(string sPath, string Tarea)
        {
            string oText = Comunes.FuncionesComunes.sVbCrLf();

            // As in the domestic dummy, "No hay base" is the sentinel default that chooses between
            // a database query and the fixed table below.
            Entorno oEntornoLocal = new Entorno(Comunes.FuncionesComunes.EMotores.SQL2000)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "DBSERVER", "Servidor"),
                Base = LeerValorServicio(sPath, Tarea, "DBDATABASE", "No hay base"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "DBPORT", "1433")),
                User = LeerValorServicio(sPath, Tarea, "DBUSER", "Login"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "DBPASS", EncriptarCadena("No hay password")))
            };
            var sPresentacion = LeerValorServicio(sPath, Tarea, "Entidad.Presentacion.Codigo", "NuevoConcepto");
            var sCertificado = LeerValorServicio(sPath, Tarea, "Entidad.Certificado", "");
            var sClave = LeerValorServicio(sPath, Tarea, "Entidad.Clave", "");
            var sUrl = LeerValorServicio(sPath, Tarea, "Entidad.Url", "NuevoConcepto");
            var sCuit = LeerValorServicio(sPath, Tarea, "Entidad.CUIT", "");
            // Val then NNInt16 turn a missing or non-numeric setting into a short. The default "0"
            // yields point of sale 0.
            var nPtoVenta = FuncionesComunes.NNInt16(FuncionesComunes.Val(LeerValorServicio(sPath, Tarea, "Entidad.PuntoVenta", "0")));

            try
            {
                ServicePointManager.ServerCertificateValidationCallback =
                     new RemoteCertificateValidationCallback(ValidarCertificado);

                // Both branches build a table with the columns Cod_AFIP, Pto_venta, Presentacion,
                // Descripcion and Cod_Afip2. The loop reads them by name, so a new source must use
                // the same names.
                System.Data.DataTable rs = null;

                // "No hay base" is the DBDATABASE default. When it is still in place, no database
                // is opened and a fixed table of six voucher rows is built instead.
                if (oEntornoLocal.Base != "No hay base")
                {
                    // The connection is opened only on this branch. The fixed-table path never
                    // calls Conectar.
                    oEntornoLocal.Conectar();

                    // Only rows with a non-zero, non-null service code are listed. Presentacion is
                    // trimmed for display.
                    string sSql = "Select Cod_CbteAFIP Cod_AFIP, Pto_venta, ltrim(rtrim(Presentacion)) Presentacion, '' Descripcion, Cod_CbteAFIP Cod_Afip2 " +
                                    "From Ventas.dbo.Comprobantes " +
                                    "Where Nombre_Fiscal = 'A' And IsNull(Cod_CbteAFIP, 0) <> 0;";

                    // Descripcion comes back as an empty string and Cod_Afip2 repeats
                    // Cod_CbteAFIP. Rows from the database therefore print a blank description and
                    // the service code itself, where the fixed table prints its 6, 7 or 8.
                    rs = oEntornoLocal.Query(sSql);
                }
                else
                {
                    // Each of these rows takes its point of sale from Entidad.PuntoVenta. With
                    // that key absent, every row asks for point of sale 0.
                    rs = new System.Data.DataTable() { TableName = "PtoVenta" };
                    // These column names match the query's aliases, so the loop below can read
                    // either source the same way.
                    rs.Columns.Add("Cod_AFIP", System.Type.GetType("System.String"));
                    rs.Columns.Add("Descripcion", System.Type.GetType("System.String"));
                    rs.Columns.Add("Presentacion", System.Type.GetType("System.String"));
                    rs.Columns.Add("Pto_venta", System.Type.GetType("System.Int16"));
                    rs.Columns.Add("Cod_Afip2", System.Type.GetType("System.Int16"));

                    // NewRow only creates a row with this table's schema. The row becomes part of
                    // the table only once Rows.Add is called.
                    System.Data.DataRow oROw = rs.NewRow();

                    oROw["Cod_AFIP"] = "1";
                    oROw["Descripcion"] = "Factura A";
                    oROw["Presentacion"] = "FACTURASA";
                    // nPtoVenta is already a short, which matches the Int16 column type.
                    oROw["Pto_venta"] = nPtoVenta;
                    oROw["Cod_Afip2"] = 1;
                    rs.Rows.Add(oROw);
                    // The variable is reused for the next row. The previous row is already in the
                    // table, so reassigning it does not remove that row.
                    oROw = rs.NewRow();
                    oROw["Cod_AFIP"] = "2";
                    oROw["Descripcion"] = "Nota de Debito A";
                    oROw["Presentacion"] = "NOTASDEBITOA";
                    oROw["Pto_venta"] = nPtoVenta;
                    oROw["Cod_Afip2"] = 2;
                    rs.Rows.Add(oROw);
                    oROw = rs.NewRow();
                    oROw["Cod_AFIP"] = "3";
                    oROw["Descripcion"] = "Nota de Crédito A";
                    oROw["Presentacion"] = "NOTASCREDITOA";
                    oROw["Pto_venta"] = nPtoVenta;
                    oROw["Cod_Afip2"] = 3;
                    rs.Rows.Add(oROw);

                    // These three rows repeat service codes 1, 2 and 3 under other Presentacion
                    // names. Cod_Afip2 (6, 7, 8) is only printed, so each code is queried twice.
                    oROw = rs.NewRow();
                    oROw["Cod_AFIP"] = "1";
                    oROw["Descripcion"] = "Factura A";
                    oROw["Presentacion"] = "FACTURASAngCtaCte";
                    oROw["Pto_venta"] = nPtoVenta;
                    oROw["Cod_Afip2"] = 6;
                    rs.Rows.Add(oROw);
                    oROw = rs.NewRow();
                    oROw["Cod_AFIP"] = "2";
                    oROw["Descripcion"] = "Nota de Debito A";
                    oROw["Presentacion"] = "NOTASDEBITOAngCtaCte";
                    oROw["Pto_venta"] = nPtoVenta;
                    oROw["Cod_Afip2"] = 7;
                    rs.Rows.Add(oROw);
                    oROw = rs.NewRow();
                    oROw["Cod_AFIP"] = "3";
                    oROw["Descripcion"] = "Nota de Crédito A";
                    oROw["Presentacion"] = "NOTASCREDITOAngCtaCte";
                    oROw["Pto_venta"] = nPtoVenta;
                    oROw["Cod_Afip2"] = 8;
                    rs.Rows.Add(oROw);
                }

                // An empty table skips login entirely and writes a single error line. No ticket is
                // requested when there is nothing to ask about.
                if (rs.Rows.Count > 0)
                {
                    JaldaVan.ServiciosEncriptados.LoginTicket LoginTicket = null;

                    try
                    {
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Certificado: " + sCertificado + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Private Key: " + sPresentacion + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> URL: " + sUrl + FuncionesComunes.sVbCrLf();

                        LoginTicket = new JaldaVan.ServiciosEncriptados.LoginTicket();

                        oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Login Ticket";
                        LoginTicket.ObtenerLoginTicketResponse(sCertificado, sPresentacion, sClave, false, sCuit, "produccion");
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Fin Login Ticket";

                        oText = oText + FuncionesComunes.Now().ToString() + " >> Token: " + (string.IsNullOrEmpty(LoginTicket.Token) ? "" : "********") + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Sign: " + (string.IsNullOrEmpty(LoginTicket.Sign) ? "" : "********") + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> GenerationTime: " + FuncionesComunes.NNString(LoginTicket.GenerationTime) + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> ExpirationTime: " + FuncionesComunes.NNString(LoginTicket.ExpirationTime) + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Service: " + LoginTicket.Service + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> UniqueId: " + LoginTicket.UniqueId.ToString() + FuncionesComunes.sVbCrLf();
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Asignación";

                        var sToken = LoginTicket.Token;
                        var sSign = LoginTicket.Sign;

                        oText = oText + FuncionesComunes.Now().ToString() + " >> Fin Asignación";

                        // One login ticket is shared by every request in the loop below.
                        JaldaVan.WSFEv1.Service _wsfev1 = new JaldaVan.WSFEv1.Service() { Url = sUrl };
                        JaldaVan.WSFEv1.FEAuthRequest oFEAuthRequest = new WSFEv1.FEAuthRequest()
                        {
                            Token = sToken,
                            Sign = sSign,
                            Cuit = FuncionesComunes.NNInt64(sCuit)
                        };

                        try
                        {
                            // Rows are queried in table order. With the fixed table that means
                            // service codes 1, 2, 3 and then 1, 2, 3 again.
                            foreach (System.Data.DataRow Registro in rs.Rows)
                            {
                                // The call happens before the line is written, so a failing row
                                // adds no "Inicio Pedido" text. The exception jumps to the catch
                                // and ends the loop, and later rows are not queried.
                                WSFEv1.FERecuperaLastCbteResponse ret = _wsfev1.FECompUltimoAutorizado(oFEAuthRequest, FuncionesComunes.NNInt16(Registro["Pto_venta"]), FuncionesComunes.NNInt16(Registro["Cod_AFIP"]));

                                // For example, with Entidad.PuntoVenta set to 3, the fourth fixed
                                // row writes "... >> Inicio Pedido - 3 - Factura A -
                                // FACTURASAngCtaCte - 6: " followed by the returned CbteNro.
                                oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Pedido - " + FuncionesComunes.NNInt16(Registro["Pto_venta"]) + " - " + FuncionesComunes.NNString(Registro["Descripcion"]) + " - " + FuncionesComunes.NNString(Registro["Presentacion"]) + " - " + FuncionesComunes.NNString(Registro["Cod_Afip2"]) + ": " + FuncionesComunes.NNString(ret.CbteNro) + FuncionesComunes.sVbCrLf();

                                // Errors and events are written after that row's "Inicio Pedido"
                                // line, so each one sits under the voucher it belongs to.
                                if (ret.Errors != null)
                                {
                                    foreach (var oErr in ret.Errors)
                                    {
                                        oText = oText + FuncionesComunes.NNString(oErr.Code) + ": " + FuncionesComunes.NNString(oErr.Msg) + FuncionesComunes.sVbCrLf();
                                    }
                                }
                                if (ret.Events != null)
                                {
                                    foreach (var oEvt in ret.Events)
                                    {
                                        oText = oText + FuncionesComunes.NNString(oEvt.Code) + " - " + FuncionesComunes.NNString(oEvt.Msg) + FuncionesComunes.sVbCrLf();
                                    }
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // Lines already written for earlier rows are kept, so the report shows
                            // every row up to the one that failed.
                            oText = oText + FuncionesComunes.Now().ToString() + " >> Mensaje: " + ex.Message + FuncionesComunes.sVbCrLf();
                        }
                    }
                    catch (Exception ex)
                    {
                        // "Login" covers a failure of the ticket request, of reading the ticket,
                        // or of building the service and its auth request.
                        oText = oText + FuncionesComunes.Now().ToString() + " >> Login: " + ex.Message + FuncionesComunes.sVbCrLf();
                    }
                }
                else
                {
                    // Only the database path can reach this branch. The fixed table always holds
                    // six rows, so this line means the query returned nothing.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Error: No se configuro cbtes para comunicar ";
                }
            }
            catch (Exception ex)
            {
                // On top of database errors, this catch also receives failures from the callback
                // assignment, from Query and from building the fixed table.
                oText = oText + FuncionesComunes.Now().ToString() + " >> Conectar Servidor: " + ex.Message + FuncionesComunes.sVbCrLf();
            }
            finally
            {
                oEntornoLocal.DesConectar();
            }

            return oText;
        }

        /// <summary>
        /// Connectivity check against the export invoicing service. The database is always opened
        /// here, even though the dummy call does not use it.
        /// </summary>
        public string DoCAE_wsfexv1_Dummy(string sPath, string Tarea)
        {
            string oText = Comunes.FuncionesComunes.sVbCrLf();

            Entorno oEntornoLocal = new Entorno(Comunes.FuncionesComunes.EMotores.SQL2000)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "DBSERVER", "Servidor"),
                Base = LeerValorServicio(sPath, Tarea, "DBDATABASE", "Base de datos"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "DBPORT", "1433")),
                User = LeerValorServicio(sPath, Tarea, "DBUSER", "Login"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "DBPASS", EncriptarCadena("No hay password")))
            };
            // The Entidad settings are read but never used by the export dummy call.
            var sPresentacion = LeerValorServicio(sPath, Tarea, "Entidad.Presentacion.Codigo", "NuevoConcepto");
            var sCertificado = LeerValorServicio(sPath, Tarea, "Entidad.Certificado", "");
            var sClave = LeerValorServicio(sPath, Tarea, "Entidad.Clave", "");
            var sUrl = LeerValorServicio(sPath, Tarea, "Entidad.Url", "NuevoConcepto");
            var sCuit = LeerValorServicio(sPath, Tarea, "Entidad.CUIT", "");

            try
            {
                ServicePointManager.ServerCertificateValidationCallback =
                     new RemoteCertificateValidationCallback(ValidarCertificado);

                // Conectar runs unconditionally. If it fails, control jumps to the outer catch and
                // FEXDummy is never attempted.
                oEntornoLocal.Conectar();

                // Like the domestic dummy, this uses the proxy's default endpoint.
                WSFEXv1.Service _fexv1 = new WSFEXv1.Service();
                // The placeholder is replaced by FEXDummy's result and is read only when that call
                // succeeds.
                WSFEXv1.DummyResponse ret = new WSFEXv1.DummyResponse();
                try
                {
                    // As in the domestic dummy, the first status line follows "Inicio Dummy" on
                    // the same line.
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Inicio Dummy";
                    ret = _fexv1.FEXDummy();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> AppServer: " + ret.AppServer + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> AuthServer: " + ret.AuthServer + FuncionesComunes.sVbCrLf();
                    oText = oText + FuncionesComunes.Now().ToString() + " >> DbServer: " + ret.DbServer + FuncionesComunes.sVbCrLf();
                }
                catch (Exception ex)
                {
                    oText = oText + FuncionesComunes.Now().ToString() + " >> Mensaje: " + ex.Message + FuncionesComunes.sVbCrLf();
                }
            }
            catch (Exception ex)
            {
                oText = oText + FuncionesComunes.Now().ToString() + " >> Conectar Servidor: " + ex.Message + FuncionesComunes.sVbCrLf();
            }
            finally
            {
                oEntornoLocal.DesConectar();
            }

            return oText;
        }

        /// <summary>
        /// Asks for the last authorized number of each configured export voucher, from the "E"
        /// rows. This method has no fallback table, so a database is required.
        /// </summary>
        public string DoCAE_wsfexv1_LastComp(string sPath, string Tarea)
        {
            string sText = Comunes.FuncionesComunes.sVbCrLf();

            // Here DBDATABASE defaults to "Base de datos" and there is no sentinel check, so
            // Conectar always tries the configured server.
            Entorno obdEntornoLocal = new Entorno(Comunes.FuncionesComunes.EMotores.SQL2000)
            {
                EntornoUnico = true,
                ConPool = false,
                Server = LeerValorServicio(sPath, Tarea, "DBSERVER", "Servidor"),
                Base = LeerValorServicio(sPath, Tarea, "DBDATABASE", "Base de datos"),
                Port = int.Parse(LeerValorServicio(sPath, Tarea, "DBPORT", "1433")),
                User = LeerValorServicio(sPath, Tarea, "DBUSER", "Login"),
                Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, "DBPASS", EncriptarCadena("No hay password")))
            };
            var sPresentacion = LeerValorServicio(sPath, Tarea, "Entidad.Presentacion.Codigo", "NuevoConcepto");
            var sCertificado = LeerValorServicio(sPath, Tarea, "Entidad.Certificado", "");
            var sClave = LeerValorServicio(sPath, Tarea, "Entidad.Clave", "");
            var sUrl = LeerValorServicio(sPath, Tarea, "Entidad.Url", "NuevoConcepto");
            var sCuit = LeerValorServicio(sPath, Tarea, "Entidad.CUIT", "");

            try
            {
                ServicePointManager.ServerCertificateValidationCallback =
                     new RemoteCertificateValidationCallback(ValidarCertificado);

                // A failure here, or in the query below, goes to the outer catch as "Conectar
                // Servidor", and no service call is made.
                obdEntornoLocal.Conectar();

                // The first column keeps its name Cod_CbteAFIP, unlike the Cod_AFIP alias in the
                // domestic query. The loop below reads it under this name.
                var sSql = "Select Cod_CbteAFIP, Pto_venta, ltrim(rtrim(Presentacion)) Presentacion, '' Descripcion, Cod_CbteAFIP Cod_Afip2 " +
                                "From Ventas.dbo.Comprobantes " +
                                "Where Nombre_Fiscal = 'E' And IsNull(Cod_CbteAFIP, 0) <> 0;";

                DataTable rs = obdEntornoLocal.Query(sSql);

                // Only "E" rows with a non-zero code are counted. With none, no login is attempted
                // and a single error line is written.
                if (rs.Rows.Count > 0)
                {
                    JaldaVan.ServiciosEncriptados.LoginTicket LoginTicket = null;

                    try
                    {
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Certificado: " + sCertificado + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Private Key: " + sPresentacion + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> URL: " + sUrl + FuncionesComunes.sVbCrLf();

                        LoginTicket = new JaldaVan.ServiciosEncriptados.LoginTicket();

                        sText = sText + FuncionesComunes.Now().ToString() + " >> Inicio Login Ticket";
                        LoginTicket.ObtenerLoginTicketResponse(sCertificado, sPresentacion, sClave, false, sCuit, "produccion");
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Fin Login Ticket";

                        sText = sText + FuncionesComunes.Now().ToString() + " >> Token: " + (string.IsNullOrEmpty(LoginTicket.Token) ? "" : "********") + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Sign: " + (string.IsNullOrEmpty(LoginTicket.Sign) ? "" : "********") + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> GenerationTime: " + FuncionesComunes.NNString(LoginTicket.GenerationTime) + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> ExpirationTime: " + FuncionesComunes.NNString(LoginTicket.ExpirationTime) + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Service: " + LoginTicket.Service + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> UniqueId: " + LoginTicket.UniqueId.ToString() + FuncionesComunes.sVbCrLf();
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Inicio Asignación";

                        var sToken = LoginTicket.Token;
                        var sSign = LoginTicket.Sign;

                        sText = sText + FuncionesComunes.Now().ToString() + " >> Fin Asignación";

                        // Unlike the export dummy, this proxy uses Entidad.Url as its endpoint.
                        WSFEXv1.Service _fexv1 = new WSFEXv1.Service() { Url = sUrl };
                        // This auth object is used only for the point-of-sale query.
                        // FEXGetLast_CMP below carries its own Cuit, Sign and Token fields.
                        WSFEXv1.ClsFEXAuthRequest oFEXAuthRequest = new WSFEXv1.ClsFEXAuthRequest()
                        {
                            Cuit = FuncionesComunes.NNInt64(sCuit),
                            Sign = sSign,
                            Token = sToken
                        };

                        try
                        {
                            // The points of sale registered for export are listed first, before
                            // any numbers are requested.
                            var oPtoVentas = _fexv1.FEXGetPARAM_PtoVenta(oFEXAuthRequest).FEXResultGet;
                            if (oPtoVentas != null)
                            {
                                foreach (var RegistroPtoVenta in oPtoVentas)
                                {
                                    // Each point of sale is written as its blocked flag, then "
                                    // >>", its removal date, "--" and its number.
                                    sText = sText + FuncionesComunes.Now().ToString() + " >> Puntos de venta: " + RegistroPtoVenta.Pve_Bloqueado + " >>" + RegistroPtoVenta.Pve_FchBaja + "--" + RegistroPtoVenta.Pve_Nro.ToString() + FuncionesComunes.sVbCrLf();
                                }
                            }

                            // One request object is reused for every row. All fields are
                            // overwritten on each pass, so no value carries over from the previous
                            // row.
                            WSFEXv1.ClsFEX_LastCMP oFEX_LastCMP = new WSFEXv1.ClsFEX_LastCMP();
                            foreach (System.Data.DataRow Registro in rs.Rows)
                            {
                                // Cbte_Tipo comes from Cod_CbteAFIP and Pto_venta from
                                // "Pto_Venta". That spelling still finds the Pto_venta column,
                                // because DataTable column lookup by name falls back to
                                // case-insensitive matching.
                                oFEX_LastCMP.Cbte_Tipo = FuncionesComunes.NNInt16(Registro["Cod_CbteAFIP"]);
                                oFEX_LastCMP.Cuit = FuncionesComunes.NNInt64(sCuit);
                                oFEX_LastCMP.Pto_venta = FuncionesComunes.NNInt16(Registro["Pto_Venta"]);
                                oFEX_LastCMP.Sign = sSign;
                                oFEX_LastCMP.Token = sToken;

                                // A single call carries both the credentials and the voucher key,
                                // so no separate auth request is needed here.
                                var ret = _fexv1.FEXGetLast_CMP(oFEX_LastCMP);

                                // Fields are joined with "-" and no spaces, unlike the domestic "
                                // - ". For example, point of sale 5 with Presentacion "X" and code
                                // 19 gives "... >> Inicio Pedido - 5--X-19: " and then Cbte_nro,
                                // where the double dash comes from the empty Descripcion.
                                sText = sText + FuncionesComunes.Now().ToString() + " >> Inicio Pedido - " + FuncionesComunes.NNInt16(Registro["Pto_venta"]).ToString() + "-" + FuncionesComunes.NNString(Registro["Descripcion"]) + "-" + FuncionesComunes.NNString(Registro["Presentacion"]) + "-" + FuncionesComunes.NNString(Registro["Cod_Afip2"]) + ": " + FuncionesComunes.NNString(ret.FEXResult_LastCMP.Cbte_nro) + FuncionesComunes.sVbCrLf();

                                // The export service returns a single error and a single event
                                // object, not arrays, so there is no loop here.
                                if (ret.FEXErr != null)
                                {
                                    sText = sText + FuncionesComunes.NNString(ret.FEXErr.ErrCode) + ": " + FuncionesComunes.NNString(ret.FEXErr.ErrMsg) + FuncionesComunes.sVbCrLf();
                                }
                                if (ret.FEXEvents != null)
                                {
                                    sText = sText + FuncionesComunes.NNString(ret.FEXEvents.EventCode) + " - " + FuncionesComunes.NNString(ret.FEXEvents.EventMsg) + FuncionesComunes.sVbCrLf();
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // An exception stops the loop, so the rows after the failing one are
                            // not queried. Lines already written for earlier rows remain in the
                            // report.
                            sText = sText + FuncionesComunes.Now().ToString() + " >> Mensaje: " + ex.Message + FuncionesComunes.sVbCrLf();
                        }
                    }
                    catch (Exception ex)
                    {
                        sText = sText + FuncionesComunes.Now().ToString() + " >> Login: " + ex.Message + FuncionesComunes.sVbCrLf();
                    }
                }
                else
                {
                    // No line break is appended, so this error line ends the report as it stands.
                    sText = sText + FuncionesComunes.Now().ToString() + " >> Error: No se configuro cbtes para comunicar ";
                }
            }
            catch (Exception ex)
            {
                sText = sText + FuncionesComunes.Now().ToString() + " >> Conectar Servidor: " + ex.Message + FuncionesComunes.sVbCrLf();
            }
            finally
            {
                obdEntornoLocal.DesConectar();
            }

            // The report is the only result. The caller has to look for the "Conectar Servidor",
            // "Login", "Mensaje" or "Error" prefixes to detect a failure.
            return sText;
        }
    }
}
