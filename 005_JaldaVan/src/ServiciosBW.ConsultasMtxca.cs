/*
 * Maps local codes and record fields to the numbers and texts a billing web service expects, and
 * runs four diagnostic calls against two such services that report their outcome as a timestamped
 * text log. MotivosWSFE, TipoDeComprobanteWSFE and TipoDeDocumentoWSFE are lookups with no side
 * effects beyond the Cadenas and FuncionesComunes helpers they call. The four DoCAE methods share
 * one pattern. They read database and certificate settings through LeerValorServicio with
 * fallbacks from Cadenas, open an Entorno, install ValidarCertificado as the process-wide
 * certificate callback, get a login ticket (all but the dummy check), call the service and append
 * every result, error and event line to the log. Nested try blocks decide which error label a
 * failure gets, and each finally closes the Entorno.
 */
using System;


using Comunes;
using SylaVel;

using System.Xml;
using System.Data;
using System.Net.Security;


using System.CodeDom.Compiler;
using System.ServiceModel;
using System.ServiceModel.Channels;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {

        /// <summary>
        /// Returns the reason text for a two-character code, or the SinMotivo text when cod is
        /// null, has any other length or matches no known code. The second character only narrows
        /// the candidates. The whole string must still equal the code constant.
        /// </summary>
        public String MotivosWSFE(String cod)
        {
            // Default result for null, wrong-length and unknown codes; a matching branch
            // overwrites it, and nothing else does.
            string motivo = Cadenas.SinMotivo();
            if (cod != null)
            {
                int LenC = cod.Length;
                // The length check comes first, so reading cod[1] below can never go out of range.
                if (LenC == 2)
                {
                    // Switching on the second character leaves at most two full string comparisons
                    // per call; a character with no case keeps the default.
                    switch (cod[1])
                    {
                        // Two codes share this second character, so the full comparison tells them
                        // apart and a string matching neither keeps the default.
                        case '1':
                            if (cod == Cadenas.CodigoMotivo1A())
                                motivo = Cadenas.Motivo1A();
                            else if (cod == Cadenas.CodigoMotivo1B())
                                motivo = Cadenas.Motivo1B();
                            break;
                        case '2':
                            if (cod == Cadenas.CodigoMotivo2A())
                                motivo = Cadenas.Motivo2A();
                            else if (cod == Cadenas.CodigoMotivo2B())
                                motivo = Cadenas.Motivo2B();
                            break;
                        case '3':
                            if (cod == Cadenas.CodigoMotivo3A())
                                motivo = Cadenas.Motivo3A();
                            else if (cod == Cadenas.CodigoMotivo3B())
                                motivo = Cadenas.Motivo3B();
                            break;
                        // From here on, each second character has exactly one candidate code.
                        case '4':
                            if (cod == Cadenas.CodigoMotivo4())
                                motivo = Cadenas.Motivo4();
                            break;
                        case '5':
                            if (cod == Cadenas.CodigoMotivo5())
                                motivo = Cadenas.Motivo5();
                            break;
                        case '6':
                            if (cod == Cadenas.CodigoMotivo6())
                                motivo = Cadenas.Motivo6();
                            break;
                        case '7':
                            if (cod == Cadenas.CodigoMotivo7())
                                motivo = Cadenas.Motivo7();
                            break;
                        case '8':
                            if (cod == Cadenas.CodigoMotivo8())
                                motivo = Cadenas.Motivo8();
                            break;
                        case '9':
                            if (cod == Cadenas.CodigoMotivo9())
                                motivo = Cadenas.Motivo9();
                            break;
                        case '0':
                            if (cod == Cadenas.CodigoMotivo0())
                                motivo = Cadenas.Motivo0();
                            break;
                    }
                }

            }
            return motivo;
        }
        
        /// <summary>
        /// Returns a voucher type number built from the voucher's TIPO_ and ETIQUE_ and the last
        /// character of the movement's NROCOM_, or 0 when TIPO_ is not 1 or 2 or ETIQUE_ equals
        /// none of the three labels. For example, TIPO_ 2 with ETIQUE_ equal to EtiqueTipo2 and
        /// NROCOM_ ending in the LetraComprobante character gives 3; any other last character gives
        /// 8.
        /// </summary>
        public Int32 TipoDeComprobanteWSFE(COMPROBANTES Com,MOVCONTABLES Mov)
        {
            // Any other TIPO_ skips every label check and falls through to 0.
            if (Com.TIPO_ == 1 || Com.TIPO_ == 2)
            {
                if (Com.ETIQUE_ == Cadenas.EtiqueTipo1())
                {
					// Right takes the last character of NROCOM_. Each label maps to a pair of
					// numbers: the first when that character equals LetraComprobante, the second
					// otherwise (1 or 6 for this label).
					if (FuncionesComunes.Right(Mov.NROCOM_, 1) == Cadenas.LetraComprobante())
                        return 1;
                    else
                        return 6;
                }
                // Every branch returns, so labels are tried in order and the first one that
                // matches decides the result.
                if (Com.ETIQUE_ == Cadenas.EtiqueTipo2())
                {
                    if (FuncionesComunes.Right(Mov.NROCOM_, 1) == Cadenas.LetraComprobante())
                    return 3;
                    else
                    return 8;
                }
                // Third label gives 2 or 7, so the pairs do not follow label order: first label
                // 1/6, second 3/8, third 2/7.
                if (Com.ETIQUE_ == Cadenas.EtiqueTipo3())
                {
                    if (FuncionesComunes.Right(Mov.NROCOM_, 1) == Cadenas.LetraComprobante())
                        return 2;
                    else
                        return 7;
                }
            }
            // Reached for TIPO_ values other than 1 and 2 and for labels outside the three
            // checked; 0 is not among the numbers the branches return.
            return 0;
        }
        
        /// <summary>
        /// Translates the account's IDENTI_ code into a document type number: 1 gives 80, 2 gives
        /// 86, 3 gives 96, 4 gives 90 and 5 gives 89. Any other value, including 0 or a negative
        /// one, also gives 80. A caller therefore cannot tell an unknown IDENTI_ from code 1.
        /// </summary>
        public Int32 TipoDeDocumentoWSFE(CUENTAS cta)
        {
            int TipoDocumento ;
            switch (cta.IDENTI_)
            {
                case 1:
                    TipoDocumento = 80;
                    break;
                case 2:
                   TipoDocumento = 86;
                    break;
                case 3:
                   TipoDocumento = 96;
                    break;
                case 4:
                   TipoDocumento = 90;
                    break;
                case 5:
                   TipoDocumento = 89;
                    break;
                // The default shares 80 with case 1, so this method never returns an error value
                // or zero.
                default:
                   TipoDocumento = 80;
                    break;
            }
            return TipoDocumento;
        }

        /// <summary>
        /// Checks that the MTXCA service answers by calling its dummy operation, which takes no
        /// login ticket. It returns a log holding the application, authentication and database
        /// server states it reports. The database connection is opened before the call and closed
        /// in finally. A failing database setting is therefore reported as a general error, and the
        /// dummy call is not made.
        /// </summary>
        public string DoCAE_mtxca_Dummy(string sPath, string Tarea)
        {
            // Starting text of the log; every later step appends to it, so the returned string
            // keeps the whole trace up to and including any failure.
            string luResult = Cadenas.TextoInicial();
            // Every setting is read with LeerValorServicio, and the matching PorDefecto value is used
            // when the key is absent. Port goes through Int32.Parse outside the try, so a
            // non-numeric port throws to the caller instead of being logged.
            Entorno EntLocal = new Entorno(FuncionesComunes.EMotores.SqlServer)
            {
                EntornoUnico = true
                    ,Server = LeerValorServicio(sPath, Tarea, Cadenas.ClaveServidor()
                    , Cadenas.ServidorPorDefecto()
                )
                    , Base = LeerValorServicio(sPath,
                                        Tarea,
                                        Cadenas.ClaveBase()
                                          , Cadenas.BasePorDefecto()
                    )
                    , Port = Int32.Parse(LeerValorServicio(sPath,
                                              Tarea,
                                              Cadenas.ClavePuerto()
                                              , Cadenas.PuertoPorDefecto()
                    ))
                    , User = LeerValorServicio(sPath, 
                                         Tarea,
                                         Cadenas.ClaveUsuario() 
                                         , Cadenas.UsuarioPorDefecto())
                    , Pass = DesEncriptarCadena(LeerValorServicio(sPath,
                                                        Tarea,
                                                        Cadenas.ClavePassword()
                                                        , EncriptarCadena(Cadenas.PasswordPorDefecto()))
                    )
            };
            // These reads run before the try, so an exception thrown by LeerValorServicio reaches
            // the caller instead of being logged; of the five values, only UrlServicio is passed
            // on below.
            String p12Pass = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12Pass(), Cadenas.P12PassPorDefecto());
            String p12File = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12File(), Cadenas.P12FilePorDefecto());
            String EndPoint = LeerValorServicio(sPath, Tarea, Cadenas.ClaveEndPoint(), Cadenas.EndPointPorDefecto());
            String UrlServicio = LeerValorServicio(sPath, Tarea, Cadenas.ClaveUrlServicio(), Cadenas.UrlServicioPorDefecto());
            String cuit = LeerValorServicio(sPath, Tarea, Cadenas.ClaveCuit(), Cadenas.CuitPorDefecto());
 
            try
            {
                
                // Pooling is turned off before Conectar here; DoCAE_wsfev1_Consulta sets the same
                // flag in its initializer instead.
                EntLocal.ConPool = false;
                EntLocal.Conectar();
                // ServerCertificateValidationCallback is a static, process-wide setting. This
                // assignment therefore also governs later HTTPS calls made anywhere in the
                // process, and ValidarCertificado decides which server certificates are accepted.
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                  new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);
 
             
                // This client points at the configured UrlServicio, so the dummy call checks the
                // same server as the other operations.
                WSMTXCA.MTXCAService mtxcaService = new WSMTXCA.MTXCAService() { Url = UrlServicio };
                // This initial object is replaced by the dummy() result; if dummy() throws, it is
                // left untouched and never read.
                WSMTXCA.DummyResponseType dummyResponse = new WSMTXCA.DummyResponseType();
                // The inner try gives service failures their own ErrorDummy label, separate from
                // the connection failures caught by the outer block.
                try
                {
                    // Each log line starts with the current time from FuncionesComunes.Now(), so
                    // the log shows when each step began and ended.
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.InicioDummy();
                    dummyResponse = mtxcaService.dummy(); 
                    // The three server states are written exactly as returned, one labelled line
                    // each.
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaAppServer() + dummyResponse.appserver + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaAuthServer() + dummyResponse.authserver + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaDbServer() + dummyResponse.dbserver + Cadenas.NuevaLinea();
                }
                catch (Exception exs)
                {
                    // Lines appended before the failure stay in the log, so a failing dummy()
                    // shows the start line followed by this error.
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorDummy() + exs.Message + Cadenas.NuevaLinea();
                }
            }
            catch (Exception ex)
            {
                // Catches failures from Conectar and from the callback setup; in that case the
                // dummy call is never attempted.
                luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorGeneral() + ex.Message + Cadenas.NuevaLinea();
            }
            finally
            {
                // Runs on every path, including when Conectar threw before any connection existed.
                EntLocal.DesConectar();
            }
            return luResult;

        }

        /// <summary>
        /// Takes every row returned by ConsultaPuntosDeVenta and asks the MTXCA service for the
        /// last authorized voucher number for that row's voucher type and point of sale. It logs
        /// that number next to the row's own voucher, point-of-sale and number columns. One login
        /// ticket and one Auth object serve all rows. When the query returns no rows, no ticket is
        /// requested and a fixed message is logged instead.
        /// </summary>
        public string DoCAE_mtxca_LastComp(string sPath, string Tarea)
        {
            string luResult = Cadenas.TextoInicial();
            // The password default goes through EncriptarCadena before DesEncriptarCadena runs, so
            // a stored encrypted value and the default are handled alike and the plain default
            // comes out when no key is set.
            Entorno EntLocal = new Entorno(FuncionesComunes.EMotores.SqlServer)
            {
                EntornoUnico = true
                    , Server = LeerValorServicio(sPath, Tarea, Cadenas.ClaveServidor()
                    , Cadenas.ServidorPorDefecto()
                )
                    , Base = LeerValorServicio(sPath,
                                        Tarea,
                                        Cadenas.ClaveBase()
                                          , Cadenas.BasePorDefecto()
                    )
                    , Port = Int32.Parse(LeerValorServicio(sPath,
                                              Tarea,
                                              Cadenas.ClavePuerto()
                                              , Cadenas.PuertoPorDefecto()
                    ))
                    , User = LeerValorServicio(sPath, 
                                         Tarea,
                                         Cadenas.ClaveUsuario() 
                                         , Cadenas.UsuarioPorDefecto())
                    , Pass = DesEncriptarCadena(LeerValorServicio(sPath,
                                                        Tarea,
                                                        Cadenas.ClavePassword()
                                                        , EncriptarCadena(Cadenas.PasswordPorDefecto()))
                    )
            };
            String p12Pass = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12Pass(), Cadenas.P12PassPorDefecto());
            String p12File = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12File(), Cadenas.P12FilePorDefecto());
            String EndPoint = LeerValorServicio(sPath, Tarea, Cadenas.ClaveEndPoint(), Cadenas.EndPointPorDefecto());
            String UrlServicio = LeerValorServicio(sPath, Tarea, Cadenas.ClaveUrlServicio(), Cadenas.UrlServicioPorDefecto());
            String cuit = LeerValorServicio(sPath, Tarea, Cadenas.ClaveCuit(), Cadenas.CuitPorDefecto());

            // Failures while connecting or running the point-of-sale query fall into the outer
            // catch with the general error label.
            try
            {
                EntLocal.ConPool = false;
                EntLocal.Conectar();
                // Installed before the ticket request, so both the login and the MTXCA calls run
                // under ValidarCertificado.
                System.Net.ServicePointManager.ServerCertificateValidationCallback =
                  new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);

                String query = Cadenas.ConsultaPuntosDeVenta();

                // The rows drive the loop below; each row must provide the type and point-of-sale
                // columns read into the request, plus the three columns echoed in the log.
                DataTable dt = EntLocal.Query(query);
               
                // An empty table skips the ticket request entirely, so nothing is sent to any
                // service.
                if(dt.Rows.Count > 0)
                {
                    ServiciosEncriptados.LoginTicket loginTicket = null;
                    try
                    {
						luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaP12File() + p12File + Cadenas.NuevaLinea();
						// The log shows a fixed mask instead of the certificate password.
						luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaP12Pass() + "********" + Cadenas.NuevaLinea();
						luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaEndPoint() + EndPoint + Cadenas.NuevaLinea();

                        loginTicket = new ServiciosEncriptados.LoginTicket();
 
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.ObteniendoTicket();
                        // Called with the certificate file, its password, EndPoint, false, the
                        // cuit and the initial text. On return, Token, Sign, both times, Service
                        // and UniqueId are read from this same object. Any exception here lands in
                        // the ErrorTicket catch below.
                        loginTicket.ObtenerLoginTicketResponse(
                                    p12File,
                                    p12Pass,
                                    EndPoint,
                                    false,
                                    cuit,
                                    Cadenas.TextoInicial());
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.TicketObtenido();

                        luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaToken() + loginTicket.Token + Cadenas.NuevaLinea();
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaSign() + loginTicket.Sign + Cadenas.NuevaLinea();
                        // The two times go through NNString while UniqueId is converted with
                        // ToString directly.
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaGenerationTime() + FuncionesComunes.NNString(loginTicket.GenerationTime) + Cadenas.NuevaLinea();
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaExpirationTime() + FuncionesComunes.NNString(loginTicket.ExpirationTime) + Cadenas.NuevaLinea();
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaService() + loginTicket.Service + Cadenas.NuevaLinea();
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaUniqueId() + loginTicket.UniqueId.ToString() + Cadenas.NuevaLinea();

						luResult += FuncionesComunes.Now().ToString() + Cadenas.LeyendoCredenciales();
                        // Token and Sign are copied once into the Auth object below, which is then
                        // reused for every row.
                        String tk = loginTicket.Token;
                        String sg = loginTicket.Sign;
						luResult += FuncionesComunes.Now().ToString() + Cadenas.CredencialesLeidas();

                        WSMTXCA.MTXCAService WSMTXCAService = new WSMTXCA.MTXCAService() { Url = UrlServicio };

                        // cuitRepresentada is the same configured cuit that was passed to the
                        // ticket request, converted with NNInt64.
                        WSMTXCA.AuthRequestType Auth = new WSMTXCA.AuthRequestType()
                        {
                            token = tk, sign = sg, cuitRepresentada = FuncionesComunes.NNInt64(cuit)
                        };
                        // One request object is reused for all rows; both of its fields are
                        // overwritten at the top of each iteration, so nothing carries over from
                        // the previous row.
                        WSMTXCA.ConsultaUltimoComprobanteAutorizadoRequestType Comprobante = new WSMTXCA.ConsultaUltimoComprobanteAutorizadoRequestType();
                        // This try wraps the whole loop, so an exception on one row stops the
                        // remaining rows and ErrorUltimoComprobante is logged once.
                        try
                        {
                            // These are out arguments, so each call must assign them afresh; one
                            // row's errors or event never reappear under the next row.
                            Int64  cbtenro = 0;
                            Boolean codFchHoy = false;
                            WSMTXCA.CodigoDescripcionType[] array_errores = null;
                            WSMTXCA.CodigoDescripcionType evento = null;

                            foreach (DataRow dr in dt.Rows)
                            {
                                // NNInt16 converts the row's column values to the Int16 fields the
                                // request expects.
                                Comprobante.codigoTipoComprobante = FuncionesComunes.NNInt16(dr[Cadenas.ColumnaTipoComprobante()]);
                                Comprobante.numeroPuntoVenta      = FuncionesComunes.NNInt16(dr[Cadenas.ColumnaPuntoVenta()]);

                                // The answer comes back only through out parameters: the last
                                // authorized number, a flag, an error array and a single event.
                                // The flag is not written to the log.
                                WSMTXCAService.consultarUltimoComprobanteAutorizado(Auth, Comprobante,out cbtenro, out codFchHoy, out array_errores, out evento);

                                // Line layout: time, then the row's voucher, point-of-sale and
                                // number columns each preceded by SeparadorCampos, then
                                // SeparadorUltimo and the number returned by the service. For
                                // example, a row holding FA, 3 and 120 with a service answer of
                                // 125 logs FA, 3 and 120 and then 125.
                                luResult += FuncionesComunes.Now().ToString() + Cadenas.SeparadorCampos() + FuncionesComunes.NNString(dr[Cadenas.ColumnaComprobante()]) + Cadenas.SeparadorCampos()
                                          + FuncionesComunes.NNString(dr[Cadenas.ColumnaPV()])         + Cadenas.SeparadorCampos()
                                          + FuncionesComunes.NNString(dr[Cadenas.ColumnaNumero()])       + Cadenas.SeparadorUltimo() + FuncionesComunes.NNString(cbtenro) + Cadenas.NuevaLinea();

                                // Error and event lines carry no timestamp, which ties them to the
                                // row line written just above.
                                if (array_errores != null)
                                {
                                    foreach (WSMTXCA.CodigoDescripcionType Error in array_errores)
                                    {
                                        luResult += FuncionesComunes.NNString(Error.codigo) + Cadenas.SeparadorCodigo()
                                                  + FuncionesComunes.NNString(Error.descripcion) + Cadenas.NuevaLinea();
                                    }
                                }
                                // The service returns one event object, not an array, so at most
                                // one event line is written per row.
                                if (evento != null)
                                {
                                    luResult += FuncionesComunes.NNString(evento.codigo) + Cadenas.SeparadorCodigo()
                                              + FuncionesComunes.NNString(evento.descripcion) + Cadenas.NuevaLinea();
                                }

                            }
                        }
                        catch (Exception exs)
                        {
                            // Rows handled before the exception keep their lines above this error.
                            luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorUltimoComprobante() + exs.Message + Cadenas.NuevaLinea();
                        }
                    }
                    catch (Exception ex)
                    {
                        // Covers the ticket request and the proxy setup; when this fires, no row
                        // has been queried.
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorTicket() + ex.Message + Cadenas.NuevaLinea();
                    }
                }
                else
                {
                    // Unlike the other messages, this one is not followed by NuevaLinea.
                    luResult += FuncionesComunes.Now().ToString() + " No hay Ptos. de Venta con Web Services.";
                }
            }
            catch (Exception ex)
            {
                luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorGeneral() + ex.Message + Cadenas.NuevaLinea();
            }
            finally
            {
                EntLocal.DesConectar();
            }
            return luResult;

        }

        /// <summary>
        /// Fetches the voucher identified by CodCom, PtoVta and Numero from the MTXCA service. It
        /// logs the authorization code and expiry, amounts, issue date, document number and items,
        /// followed by any events, errors and verification error. Unlike DoCAE_mtxca_LastComp, it
        /// runs no database query before asking for the ticket.
        /// </summary>
        public string DoCAE_mtxca_Consulta(string sPath, string Tarea, Int16 CodCom, Int16 PtoVta, Int64 Numero)
        {
            string luResult = Cadenas.TextoInicial();
            Entorno EntLocal = new Entorno(FuncionesComunes.EMotores.SqlServer)
            {
                EntornoUnico = true
                    , Server = LeerValorServicio(sPath, Tarea, Cadenas.ClaveServidor()
                    , Cadenas.ServidorPorDefecto()
                )
                    , Base = LeerValorServicio(sPath,
                                        Tarea,
                                        Cadenas.ClaveBase()
                                          , Cadenas.BasePorDefecto()
                    )
                    , Port = Int32.Parse(LeerValorServicio(sPath,
                                              Tarea,
                                              Cadenas.ClavePuerto()
                                              , Cadenas.PuertoPorDefecto()
                    ))
                    , User = LeerValorServicio(sPath, 
                                         Tarea,
                                         Cadenas.ClaveUsuario() 
                                         , Cadenas.UsuarioPorDefecto())
                    , Pass = DesEncriptarCadena(LeerValorServicio(sPath,
                                                        Tarea,
                                                        Cadenas.ClavePassword()
                                                        , EncriptarCadena(Cadenas.PasswordPorDefecto()))
                    )
            };
            String p12Pass = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12Pass(), Cadenas.P12PassPorDefecto());
            String p12File = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12File(), Cadenas.P12FilePorDefecto());
            String EndPoint = LeerValorServicio(sPath, Tarea, Cadenas.ClaveEndPoint(), Cadenas.EndPointPorDefecto());
            String UrlServicio = LeerValorServicio(sPath, Tarea, Cadenas.ClaveUrlServicio(), Cadenas.UrlServicioPorDefecto());
            String cuit = LeerValorServicio(sPath, Tarea, Cadenas.ClaveCuit(), Cadenas.CuitPorDefecto());

            try
            {

                EntLocal.ConPool = false;
                // The connection is opened and later closed around the service work; a failure
                // here skips the ticket request and is logged with the general error label.
                EntLocal.Conectar();

                ServiciosEncriptados.LoginTicket loginTicket = null;
                try
                {
					luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaP12File() + p12File + Cadenas.NuevaLinea();
					luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaP12Pass() + "********" + Cadenas.NuevaLinea();
					luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaEndPoint() + EndPoint + Cadenas.NuevaLinea();

                    loginTicket = new ServiciosEncriptados.LoginTicket();
 
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.ObteniendoTicket();
                    // Same ticket request and arguments as in DoCAE_mtxca_LastComp; any exception
                    // lands in the ErrorTicket catch.
                    loginTicket.ObtenerLoginTicketResponse(
                                p12File,
                                p12Pass,
                                EndPoint,
                                false,
                                cuit,
                                Cadenas.TextoInicial());
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.TicketObtenido();

                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaToken() + loginTicket.Token + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaSign() + loginTicket.Sign + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaGenerationTime() + FuncionesComunes.NNString(loginTicket.GenerationTime) + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaExpirationTime() + FuncionesComunes.NNString(loginTicket.ExpirationTime) + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaService() + loginTicket.Service + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaUniqueId() + loginTicket.UniqueId.ToString() + Cadenas.NuevaLinea();

					luResult += FuncionesComunes.Now().ToString() + Cadenas.LeyendoCredenciales();
                    String tk = loginTicket.Token;
                    String sg = loginTicket.Sign;
					luResult += FuncionesComunes.Now().ToString() + Cadenas.CredencialesLeidas();

                    WSMTXCA.MTXCAService WSMTXCAService = new WSMTXCA.MTXCAService() { Url = UrlServicio };

                    WSMTXCA.AuthRequestType Auth = new WSMTXCA.AuthRequestType()
                    {
                        token = tk,
                        sign  = sg,
                        cuitRepresentada = FuncionesComunes.NNInt64(cuit)
                    };

                     // The three method parameters go straight into the request, with no range
                     // checks.
                     WSMTXCA.ConsultaComprobanteRequestType Comprobante = new WSMTXCA.ConsultaComprobanteRequestType()
                    {
                         codigoTipoComprobante = CodCom,
                         numeroComprobante     = Numero,
                         numeroPuntoVenta      = PtoVta
                    };

                    // In this method the callback is set after the ticket request. The login
                    // therefore uses whatever callback the process already has, and only the
                    // consultation is sure to run under ValidarCertificado.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =
                              new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);

                    try
                    {
                        WSMTXCA.CodigoDescripcionType[] array_errores = null;
                        WSMTXCA.CodigoDescripcionType[] array_eventos = null;
                        WSMTXCA.CodigoDescripcionType   errorconstatacion = null;

                        // Out parameters come back as events, errors and then the verification
                        // error, and the log below writes them in that same order.
                        WSMTXCA.ComprobanteType result = WSMTXCAService.consultarComprobante(
                                Auth,
                                Comprobante,
                                out array_eventos,
                                out array_errores,
                                out errorconstatacion
                            );

                        if (result != null)
                        {
                            // Dates are shortened with ToShortDateString, so their format follows
                            // the current culture.
                            luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaCae() + result.codigoAutorizacion.ToString() + Cadenas.EtiquetaVencimiento() + result.fechaVencimiento.ToShortDateString() + Cadenas.NuevaLinea();

                            luResult += Cadenas.EtiquetaNeto() 
                                      + result.importeGravado.ToString() + Cadenas.EtiquetaNoGravado()
                                      + result.importeNoGravado.ToString() + Cadenas.EtiquetaTotal()
                                      + result.importeTotal.ToString() + Cadenas.NuevaLinea();

                            luResult += Cadenas.EtiquetaFechaEmision() + result.fechaEmision.ToShortDateString() + Cadenas.EtiquetaDocumento()
                                      + result.numeroDocumento.ToString() + Cadenas.NuevaLinea();

                            luResult += Cadenas.EncabezadoItems();
                            // One line per item: quantity, code, description, MTX code and amount,
                            // joined by SeparadorItem.
                            foreach (WSMTXCA.ItemType unitem in result.arrayItems)
                            {
                                luResult += unitem.cantidad.ToString() + Cadenas.SeparadorItem()
                                  + unitem.codigo + Cadenas.SeparadorItem()
                                  + unitem.descripcion + Cadenas.SeparadorItem()
                                  + unitem.codigoMtx + Cadenas.SeparadorItem()
                                  + unitem.importeItem.ToString() + Cadenas.NuevaLinea();
                            }
                        }
                        else
                        {
                            // Logged when no voucher comes back; the event, error and verification
                            // lists below are still written.
                            luResult += FuncionesComunes.Now().ToString() + Cadenas.SinResultado();
                        }

                        if (array_eventos != null)
                        {
                            foreach (WSMTXCA.CodigoDescripcionType Error in array_eventos)
                            {
                                luResult += FuncionesComunes.NNString(Error.codigo) + Cadenas.SeparadorCodigo()
                                          + FuncionesComunes.NNString(Error.descripcion) + Cadenas.NuevaLinea();
                            }
                        }
                        if (array_errores != null)
                        {
                            foreach (WSMTXCA.CodigoDescripcionType Error in array_errores)
                            {
                                luResult += FuncionesComunes.NNString(Error.codigo) + Cadenas.SeparadorCodigo()
                                           + FuncionesComunes.NNString(Error.descripcion) + Cadenas.NuevaLinea();
                            }
                        }
                        // The verification error is a single object, not an array, so at most one
                        // such line appears.
                        if (errorconstatacion != null)
                        {
                            luResult += FuncionesComunes.NNString(errorconstatacion.codigo) + Cadenas.SeparadorCodigo()
                                      + FuncionesComunes.NNString(errorconstatacion.descripcion) + Cadenas.NuevaLinea();
                        }
                    }
                    catch (Exception exs)
                    {
                        // Only the consultation failed here; the ticket lines written above remain
                        // in the log.
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorConsultaMtxca() + exs.Message + Cadenas.NuevaLinea();
                    }
                }
                catch (Exception ex)
                {
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorTicket() + ex.Message + Cadenas.NuevaLinea();
                }

            }
            catch (Exception ex)
            {
                luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorGeneral() + ex.Message + Cadenas.NuevaLinea();
            }
            finally
            {
                EntLocal.DesConectar();
            }
            return luResult;

        }

        /// <summary>
        /// Performs the same single-voucher lookup as DoCAE_mtxca_Consulta, but against the WSFEv1
        /// service. It logs the authorization code and expiry, the net, VAT and total amounts, the
        /// process date and the document number, then errors and events. Here the database
        /// connection is optional.
        /// </summary>
        public string DoCAE_wsfev1_Consulta(string sPath, string Tarea, Int16 CodCom, Int16 PtoVta, Int64 Numero)
        {
            string luResult = Cadenas.TextoInicial();
            // Base falls back to SeparadorCodigo() instead of BasePorDefecto(), and that fallback
            // doubles as the marker checked below.
            Entorno EntLocal = new Entorno(FuncionesComunes.EMotores.SqlServer)
            {
                 EntornoUnico = true, ConPool = false
                    , Server = LeerValorServicio(sPath, Tarea, Cadenas.ClaveServidor(), Cadenas.ServidorPorDefecto())
                    , Base = LeerValorServicio(sPath, Tarea, Cadenas.ClaveBase(), Cadenas.SeparadorCodigo())
                    , Port = Int32.Parse(LeerValorServicio(sPath, Tarea, Cadenas.ClavePuerto(), Cadenas.PuertoPorDefecto()))
                    , User = LeerValorServicio(sPath, Tarea, Cadenas.ClaveUsuario(), Cadenas.UsuarioPorDefecto())
                    , Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, Cadenas.ClavePassword(), EncriptarCadena(Cadenas.PasswordPorDefecto())))
            };
            String p12Pass = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12Pass(), Cadenas.P12PassPorDefecto());
            String p12File = LeerValorServicio(sPath, Tarea, Cadenas.ClaveP12File(), Cadenas.P12FilePorDefecto());
            String EndPoint = LeerValorServicio(sPath, Tarea, Cadenas.ClaveEndPoint(), Cadenas.EndPointPorDefecto());
            String UrlServicio = LeerValorServicio(sPath, Tarea, Cadenas.ClaveUrlServicio(), Cadenas.UrlServicioPorDefecto());
            String cuit = LeerValorServicio(sPath, Tarea, Cadenas.ClaveCuit(), Cadenas.CuitPorDefecto());

            try
            {
                // When no database key is configured, Base equals the fallback, Conectar is
                // skipped and the lookup runs without a database connection.
                if (EntLocal.Base != Cadenas.SeparadorCodigo())
                {
                    EntLocal.Conectar();
                }

                ServiciosEncriptados.LoginTicket loginTicket = null;
                try
                {
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaP12File() + p12File + Cadenas.NuevaLinea();
					luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaP12Pass() + "********" + Cadenas.NuevaLinea();
					luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaEndPoint() + EndPoint + Cadenas.NuevaLinea();

                    loginTicket = new ServiciosEncriptados.LoginTicket();

                    luResult += FuncionesComunes.Now().ToString() + Cadenas.ObteniendoTicket();
                    loginTicket.ObtenerLoginTicketResponse(
                                    p12File,
                                    p12Pass,
                                    EndPoint,
                                    false,
                                    cuit,
                                    Cadenas.TextoInicial());
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.TicketObtenido();

                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaToken() + loginTicket.Token + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaSign() + loginTicket.Sign + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaGenerationTime() + FuncionesComunes.NNString(loginTicket.GenerationTime) + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaExpirationTime() + FuncionesComunes.NNString(loginTicket.ExpirationTime) + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaService() + loginTicket.Service + Cadenas.NuevaLinea();
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaUniqueId() + loginTicket.UniqueId.ToString() + Cadenas.NuevaLinea();

					luResult += FuncionesComunes.Now().ToString() + Cadenas.LeyendoCredenciales();
                    String tk = loginTicket.Token;
                    String sg = loginTicket.Sign;
					// Logs the point of sale and number being queried; CodCom is not part of this
					// line.
					luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaConsulta() + PtoVta.ToString() + Cadenas.SeparadorCodigo() + Numero.ToString() + Cadenas.NuevaLinea();
                    
                    WSFEv1.Service WSFEService = new WSFEv1.Service() { Url = UrlServicio };

                    // Carries the same token, sign and cuit as the MTXCA Auth object, under this
                    // service's field names.
                    WSFEv1.FEAuthRequest autenticacion = new WSFEv1.FEAuthRequest()
                    {
                          Token = tk, Sign = sg, Cuit = FuncionesComunes.NNInt64(cuit)
                    };
                    WSFEv1.FECompConsultaReq Comprobante = new WSFEv1.FECompConsultaReq()
                    {
                        CbteNro = Numero, CbteTipo = CodCom, PtoVta = PtoVta
                    };

                    // As in DoCAE_mtxca_Consulta, the callback is set after the ticket request, so
                    // only the consultation is sure to run under ValidarCertificado.
                    System.Net.ServicePointManager.ServerCertificateValidationCallback =
                              new System.Net.Security.RemoteCertificateValidationCallback(ValidarCertificado);
                    
                    try
                    {
                        // Errors and events arrive inside the response object rather than as out
                        // parameters, which is why the checks below test result first.
                        WSFEv1.FECompConsultaResponse result = WSFEService.FECompConsultar(autenticacion, Comprobante);
                        if (result != null)
                        {
                            // FchVto and FchProceso are appended exactly as they arrive in the
                            // response, without any date formatting.
                            luResult += FuncionesComunes.Now().ToString() + Cadenas.EtiquetaCae() + result.ResultGet.CodAutorizacion + Cadenas.EtiquetaVencimiento() + result.ResultGet.FchVto + Cadenas.NuevaLinea();
                            luResult += Cadenas.EtiquetaNeto()
                                      + result.ResultGet.ImpNeto.ToString() + Cadenas.EtiquetaIva()
                                      + result.ResultGet.ImpIVA.ToString() + Cadenas.EtiquetaTotal()
                                      + result.ResultGet.ImpTotal.ToString() + Cadenas.NuevaLinea();
                            luResult += Cadenas.EtiquetaFechaProceso()
                                      + result.ResultGet.FchProceso + Cadenas.EtiquetaDocumento()
                                      + result.ResultGet.DocNro.ToString() + Cadenas.NuevaLinea();
                        }
                        else
                        {
                            luResult += FuncionesComunes.Now().ToString() + Cadenas.SinResultado();
                        }
                        // Errors are written before events here, the reverse of the order used in
                        // DoCAE_mtxca_Consulta.
                        if (result != null && result.Errors != null)
                        {
                            foreach (WSFEv1.Err Error in result.Errors)
                            {
                                luResult += FuncionesComunes.NNString(Error.Code) + Cadenas.SeparadorCodigo()
                                          + FuncionesComunes.NNString(Error.Msg) + Cadenas.NuevaLinea();
                            }
                        }
                        if (result != null && result.Events!= null)
                        {
                            foreach (WSFEv1.Evt Error in result.Events)
                            {
                                luResult += FuncionesComunes.NNString(Error.Code) + Cadenas.SeparadorCodigo()
                                          + FuncionesComunes.NNString(Error.Msg) + Cadenas.NuevaLinea();
                            }
                        }
                    }
                    catch (Exception exs)
                    {
                        // Only the consultation failed; the ticket lines already written stay in
                        // the log.
                        luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorConsultaWsfe() + exs.Message + Cadenas.NuevaLinea();
                    }
                }
                catch (Exception ex)
                {
                    luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorTicket() + ex.Message + Cadenas.NuevaLinea();
                }

            }
            catch (Exception ex)
            {
                luResult += FuncionesComunes.Now().ToString() + Cadenas.ErrorGeneral() + ex.Message + Cadenas.NuevaLinea();
            }
            finally
            {
                // Runs whether or not Conectar was called, including when the database was skipped
                // because Base held the fallback marker.
                EntLocal.DesConectar();
            }
            return luResult;

        }

    }
}
