/*
 * Runs a set of background service tasks, each driven by keys read with LeerValorServicio, and
 * each against a database session (Entorno) that is opened at the start and closed in a finally
 * block or at the end. DoTransacStock applies one stock movement row to a destination session.
 * SincronizarConfiguraciones reconciles each ERP configuration group with a portal, comparing MD5
 * values. DoNovedades walks the planned novelty rows and hands price updates to DoBajoPrecios,
 * which copies articles, prices, groups and offers from a web-side database into the local one.
 * DoCAE picks a CAE request routine by configuration. Errors are mostly logged to service log
 * files rather than thrown to the caller.
 */
using System;
using System.Collections.Generic;
using System.Data;
using UtilData;
using Comunes;
using System.Web;
using SylaVel;
using System.Net.Mail;

namespace JaldaVan
{
    public partial class ServiciosBW : IDisposable
    {
        #region Stock
               
        /// <summary>
        /// Returns a positive result on success, 0 when the row cannot be applied or should not be
        /// retried, and -1 when a retry is wanted. Movement codes other than the two cases fall
        /// through with ret still 0. Observ is written only when an exception is caught.
        /// </summary>
        public int DoTransacStock(Entorno ENr, DataRow r, ref string Observ, Entorno ENdes)
        {

            int ret = 0;

            try
            {
                switch (r[_Tablas.COD_MOVIMIENTO].ToString())
                {
                    case _Movimientos.INGRESO_STOCK:
                        {
                            StockBW StkERPr = new StockBW(ENr);
                            DataSet dsStock = new DataSet();

                            // Loads the movement identified by the row's ERP identifier into
                            // dsStock; SaveMovStock then writes it through ENdes, and its return
                            // value becomes this method's result.
                            StkERPr.GetMovStock(FuncionesComunes.NNInt32(r[_Tablas.ERP_IDENTIFIER]), dsStock);

                            ret = StkERPr.SaveMovStock(dsStock, ENdes);
                        }
                        break;

                    case _Movimientos.MOVIMIENTO_INTERNO:
                        {
                            StockBW StkERPdes = new StockBW(ENdes);
                            // A null or non-numeric NRO_INTERNO is read as 0 here, which triggers
                            // the lookup below.
                            int Nnro = FuncionesComunes.NNInt32(r[_Tablas.NRO_INTERNO]);

                            //Si no tiene el interno el mov colocado intentamos buscarlo...
                            if (Nnro == 0)
                            {
                                // The lookup is built on ENr.DB from the internal plan code, the
                                // stock-ingress movement code, the row's ERP identifier and its
                                // web movement id.
                                ENr.DB.AddParameter<string>("@CODIGO_PLAN_", _Movimientos.PLAN_INTERNO, null);
                                ENr.DB.AddParameter<string>("@ERP_IDENTIFIER", _Movimientos.INGRESO_STOCK, null);
                                ENr.DB.AddParameter<object>("@EMPRES_BW_", r[_Tablas.ERP_IDENTIFIER], null);
                                ENr.DB.AddParameter<object>("@WEB_IDMOVIMIENTO_", r[_Tablas.WEB_IDMOVIMIENTO], null);

                                Nnro = ENr.DB.GetNumber(SQL_Protocolo.ProtoInterno);

                                // A 0 from the lookup is thrown as an exception so it is reported
                                // through the catch below, which fills Observ and returns -1 or 0.
                                if (Nnro == 0)
                                {
                                    throw new Exception(JaldaVan.Msg.NOVEDAD_NOPLANEADA);
                                }
                            }
                            // The result is the internal number only when Elimino reports success
                            // on the destination session; otherwise 0 marks the row as failed.
                            if (StkERPdes.Elimino(Nnro))
                            {
                                ret = Nnro;
                            }
                            else
                            {
                                ret = 0;
                            }
                        }
                        break;

                }

            }
            catch (Exception ex)
            {
                // Observ holds the current time, company, movement code, internal code and ERP
                // identifier, then the exception message, joined by the _General separator
                // constants.
                Observ = FuncionesComunes.Now().ToString()+  _General.SEPARADOR + r[_Tablas.COD_EMPRESA].ToString() + _General.Pipe + r[_Tablas.COD_MOVIMIENTO].ToString() + _General.Pipe + r[_Tablas.COD_INTERNO] .ToString() + _General.GUION + r[_Tablas.ERP_IDENTIFIER].ToString() + _General.DOSPUNTOS + ex.Message + _General.PUNTO;

                // Only exceptions whose Source equals EXCEPCION_CONOCIDA produce -1; every other
                // failure returns 0.
                if (ex.Source == _General.EXCEPCION_CONOCIDA) 
                    return -1; //En caso de no tener conexion lo intentamos otra vez.
                else
                    return 0; //Lo marcamos como Error porque no puede reintentarse.
            }

            return ret;
 
        }
        
        #endregion

        #region ConfiguracionesCompartidas
        /// <summary>
        /// Always returns null; failures are logged rather than returned. A failing group stops the
        /// loop, so later groups are not processed in that run.
        /// </summary>
        public object SincronizarConfiguraciones(string sPath, string Tarea)
        {
            //Motor.AccessODBC, Motor.MSSQL, Motor.Oracle, and Motor.MySQL.
            Entorno ENr = null;
            try
            {
                // Each connection value falls back to its default when the service key is missing.
                // The password default is encrypted first so that it passes through
                // DesEncriptarCadena like a stored value. A non-numeric PORT makes Int32.Parse
                // throw here, inside the try, so it is logged.
                ENr = new Entorno(0) { EntornoUnico = true, Server = LeerValorServicio(sPath, Tarea, _ServiceNov.SERVER, "."), Base = LeerValorServicio(sPath, Tarea, _ServiceNov.BASE, _ServiceNov.BASE_DEFAULT), Port = Int32.Parse(LeerValorServicio(sPath, Tarea, _ServiceNov.PORT, _ServiceNov.PORT_DEFAULT)), User = LeerValorServicio(sPath, Tarea, _ServiceNov.USER, _ServiceNov.USER_DEFAULT), Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, _ServiceNov.PASS, EncriptarCadena(_ServiceNov.PASS_DEFAULT))), ConPool = false };

                string strSP = _General.VACIO;
                string strRes = _General.VACIO;

                ENr.Conectar();
                // Company number 1 is fixed and must validate before any configuration work is
                // done.
                ENr.Empresa.NUMERO_ = 1;
                ENr.Empresa.Validar();

                //Asigno el patch para levantar los archivos de config.
                ENr.Config.xmlPath = sPath;

                //Agregado un empleado por Id como minimo, necesario para logueo por interfaz, 
                if (string.IsNullOrEmpty(LeerValorServicio(sPath, Tarea, _ServiceNov.ID_EMP_ADMIN, _General.VACIO)))
                {
                    strSP = SQL_Protocolo.UsuarioMin;
                    // The user is set only when no ID_EMP_ADMIN key is configured; the number
                    // returned by the UsuarioMin query is cast to short.
                    ENr.Usuario.NUMERO_ = (short)ENr.GetNumber(strSP);
                    ENr.Usuario.Validar();
                }

                // The same MinSucursal query both seeds a new SUCURSALWEB parameter and refills an
                // existing one whose NUMER1_ is 0.
                strSP = SQL_Protocolo.MinSucursal;

                // When SetearParametro finds no SUCURSALWEB parameter, one is created for the
                // current company and added. A failed add throws, with strRes carried as the inner
                // exception.
                if (!ENr.SetearParametro(_Parametros.SUCURSALWEB))
                {
                    ENr.Parametro = new PARAMETROS(ENr)
                        {
                            CODIGO_ = _Parametros.SUCURSALWEB,
                            DESCRI_ = _Parametros.SUCURSALWEB_DESC,
                            NUMER1_ = ENr.GetNumber(strSP),
                            EMPRES_ = ENr.Empresa.NUMERO_
                        };
                    if (!ENr.Parametro.Agregar(false, ref strRes))
                        throw new Exception(Msg.ERROR_SUCURSAL_AGREGAR, new Exception(strRes));
                }

                // Runs both for a parameter just added and for one that already existed, so a
                // stored 0 is replaced with the query result and saved.
                if (ENr.Parametro.NUMER1_ == 0)
                {
                    ENr.Parametro.NUMER1_ = ENr.GetNumber(strSP);
                    if (!ENr.Parametro.Modificar(_General.VACIO,  ref strRes))
                        throw new Exception(Msg.ERROR_SUCURSAL_ACTUALIZAR, new Exception(strRes));
                }

                // NUMER1_ is narrowed to short for the branch number. An invalid branch aborts the
                // whole run before any group is processed.
                SUCURSALES Sucu = new SUCURSALES(ENr) { NUMERO_ = FuncionesComunes.NNInt16(ENr.Parametro.NUMER1_) };
                if (!Sucu.Validar())
                    throw new Exception(Msg.COD_SUCURSAL_INVALIDO);
                

                // Visits every value of EGruposConfigERP in enum order; each group is checked and,
                // where needed, imported, updated or published on its own.
                foreach(FuncionesComunes.EGruposConfigERP eGrupo in Enum.GetValues(typeof(FuncionesComunes.EGruposConfigERP)))
                {
                    // Label used in logs and messages: the group's numeric value, _General.Pipe,
                    // then the enum name.
                    string sGrupo = FuncionesComunes.NNInt32(eGrupo) + _General.Pipe + eGrupo.ToString();
                    string MD5 = _General.VACIO;
                    bool EstadoGrupo = false;
                    try
                    {
                        // An empty MD5 from Verificar sends the group to the import branch; a
                        // non-empty one is compared with a freshly generated hash.
                        MD5 = ENr.Config.Verificar(eGrupo, Sucu.NUMERO_);

                        if (string.IsNullOrEmpty(MD5))
                        {

                            // The import result is reported through Informar whether it succeeds
                            // or fails; a failure is also written to the export log with strRes.
                            EstadoGrupo = ENr.Config.ImportarConfigPortal(eGrupo, Sucu.NUMERO_, ref strRes);

                            if (!EstadoGrupo)
                            {
                                //No publicamos porque aun no dio m5 poro si dejamos registro del error....
                                FuncionesComunes.WriteServiceLog(ArchLogExport, _ServiceNov.ERROR_LEERCONFIG + sGrupo + _General.PUNTO + strRes);
                            }
                            ENr.Config.Informar(eGrupo, Sucu.NUMERO_, EstadoGrupo, strRes);
                        }
                        else
                        {
                            // Actualizar runs only when the local hash differs from the one
                            // returned by Verificar; if it fails, the exception is wrapped by the
                            // generic catch below.
                            string sMD5Nuevo = ENr.Config.GenerarMD5(eGrupo);
                            if((sMD5Nuevo != MD5) && !ENr.Config.Actualizar(eGrupo, Sucu.NUMERO_, ref strRes))
                                throw new Exception(strRes);
                        }
                    }
                    catch (HttpException hEx)
                    {
                        // A 404 from the portal leads to publishing the group, and success is
                        // logged. Any other HTTP code is rethrown and, being outside this try,
                        // reaches the outer catch, which ends the loop.
                        if (hEx.GetHttpCode() == 404)
                        {
                            //El portal no encuentra el registro así que se lo publicamos.
                            if (ENr.Config.Publicar(eGrupo, Sucu.NUMERO_, ref strRes))
                                FuncionesComunes.WriteServiceLog(ArchLogExport, _ServiceNov.PUBLICO_CONFIG + sGrupo);
                        }
                        else
                            throw hEx;
                    }
                    catch (Exception ex)
                    {
                        // Prefixes the group label so the outer log shows which group failed; this
                        // throw also stops the remaining groups.
                        throw new Exception(_ServiceNov.ERROR_CONFIGURACION + sGrupo + _General.PUNTO + ex.Message);
                    }
                }

            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(ArchLogExport, _ServiceNov.ERROR_GENERAL + Tarea + _General.DOSPUNTOS2 + ex.Message + _General.PUNTO);
            }
            finally
            {
                // ENr is still null when building the Entorno throws, for example on a bad port
                // value, so the guard avoids a NullReferenceException.
                if (ENr != null)
                    ENr.DesConectar();
            }
            return null;
        }
        #endregion

        #region Modulo Novedades
        /// <summary>
        /// Maps each service key read by the Novedades task to its default value. The administrator
        /// mail keys (EAI_MAIL, EAI_CC, EAI_BCC) default to empty, which turns off the notification
        /// mail in DoNovedades.
        /// </summary>
        public static Dictionary<string, string> GetTagsNovedades()
        {
            return new Dictionary<string, string>()
                {
                    { _ServiceNov.WEB_SERVER, _ServiceNov.WEB_SERVER_DEFAULT }
                    ,{ _ServiceNov.SERVER, _ServiceNov.SERVER_DEFAULT }
                    ,{ _ServiceNov.BASE, _ServiceNov.BASE_DEFAULT }
                    ,{ _ServiceNov.PORT, _ServiceNov.PORT_DEFAULT }
                    ,{ _ServiceNov.USER, _ServiceNov.USER_DEFAULT }
                    ,{ _ServiceNov.PASS, _ServiceNov.PASS_DEFAULT }
                    ,{ _ServiceNov.SMTPC_SSL, _ServiceNov.SMTPC_SSL_DEFAULT }
                    ,{ _ServiceNov.LOGIN_DEBUG , _ServiceNov.LOGIN_DEBUG_DEFAULT}
                    ,{ _ServiceNov.MAIL_FROM, _ServiceNov.MAIL_FROM_DEFAULT }
                    ,{ _ServiceNov.EAI_MAIL, _General.VACIO }
                    ,{ _ServiceNov.EAI_CC, _General.VACIO }
                    ,{ _ServiceNov.EAI_BCC, _General.VACIO }
                    ,{ _ServiceNov.MAIL_SUBJECTNovBP, _ServiceNov.MAIL_SUBJECTNovBP_DEFAULT }
                    ,{ _ServiceNov.SMTPC_USER, _ServiceNov.SMTPC_USER_DEFAULT }
                    ,{ _ServiceNov.SMTPC_PORT, _ServiceNov.SMTPC_PORT_DEFAULT }
                    ,{ _ServiceNov.SMTPC_SERV, _ServiceNov.SMTPC_SERV_DEFAULT }
                    ,{ _ServiceNov.SMTPC_PASS, _ServiceNov.SMTPC_PASS_DEFAULT }
                    ,{ _ServiceNov.EAI_MSG, _ServiceNov.EAI_MSGNovBP_DEFAULT }
                    ,{ _ServiceNov.ID_MAQUINA, _ServiceNov.ID_MAQUINA_DEFAULT }
                    ,{ _ServiceNov.TIMEZONE, _ServiceNov.TIMEZONE_DEFAULT }
                };
        }
        
        /// <summary>
        /// A conDebug of -2 means "read LOGIN_DEBUG from configuration"; any other value overrides
        /// it, and 1 turns on the detailed log lines in DoBajoPrecios.
        /// </summary>
        public void DoNovedades(string sPath, string Tarea, int conDebug = -2)
        {
            // This constructor and the LOGIN_DEBUG parse below run before the try, so a
            // non-numeric PORT or LOGIN_DEBUG value throws to the caller instead of being logged.
            Entorno ENr = new Entorno(0) { EntornoUnico = true, Server = LeerValorServicio(sPath, Tarea, _ServiceNov.SERVER, "."), Base = LeerValorServicio(sPath, Tarea, _ServiceNov.BASE, _ServiceNov.BASE_DEFAULT), Port = Int32.Parse(LeerValorServicio(sPath, Tarea, _ServiceNov.PORT, _ServiceNov.PORT_DEFAULT)), User = LeerValorServicio(sPath, Tarea, _ServiceNov.USER, _ServiceNov.USER_DEFAULT), Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, _ServiceNov.PASS, EncriptarCadena(_ServiceNov.PASS_DEFAULT))) };
            int conDebugF ;

            if (conDebug == -2)
                conDebugF = Int32.Parse(LeerValorServicio(sPath, Tarea, _ServiceNov.LOGIN_DEBUG, _ServiceNov.LOGIN_DEBUG_DEFAULT));
            else
                conDebugF = conDebug;

            string sMailFrom = LeerValorServicio(sPath, Tarea, _ServiceNov.MAIL_FROM, _ServiceNov.MAIL_FROM_DEFAULT);
            string sMailToAdmin = LeerValorServicio(sPath, Tarea, _ServiceNov.EAI_MAIL, _General.VACIO);
            string sMailToAdminCC = LeerValorServicio(sPath, Tarea, _ServiceNov.EAI_CC, _General.VACIO);
            string sMailToAdminBCC = LeerValorServicio(sPath, Tarea, _ServiceNov.EAI_BCC, _General.VACIO);
            string sMailSubject = LeerValorServicio(sPath, Tarea, _ServiceNov.MAIL_SUBJECTNovBP, _ServiceNov.MAIL_SUBJECTNovBP_DEFAULT);
            string sMailUser = LeerValorServicio(sPath, Tarea, _ServiceNov.SMTPC_USER, _ServiceNov.SMTPC_USER_DEFAULT);
            string sMailPort = LeerValorServicio(sPath, Tarea, _ServiceNov.SMTPC_PORT, _ServiceNov.SMTPC_PORT_DEFAULT);
            string sMailServer = LeerValorServicio(sPath, Tarea, _ServiceNov.SMTPC_SERV, _ServiceNov.SMTPC_SERV_DEFAULT);
            // The SMTP password is stored encrypted; the default is encrypted first so the same
            // decrypt call serves both cases.
            string sMailPass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, _ServiceNov.SMTPC_PASS, EncriptarCadena(_ServiceNov.SMTPC_PASS_DEFAULT)));
            string sNovMsg = LeerValorServicio(sPath, Tarea, _ServiceNov.EAI_MSG, _ServiceNov.EAI_MSGNovBP_DEFAULT);
            string sIdMaquina = LeerValorServicio(sPath, Tarea, _ServiceNov.ID_MAQUINA, _ServiceNov.ID_MAQUINA_DEFAULT);
            
            try
            {
                ENr.ConPool = false;
                ENr.Conectar();
                // Logs how many planned rows were found, including zero.
                DataTable rs = GetNovedadesPlaneadas(ENr);
                FuncionesComunes.WriteServiceLog(ArchLogNovedad, Tarea + UtilData._General.MENSAJE + rs.Rows.Count.ToString() + _General.PUNTO);

                if (rs.Rows.Count > 0)
                {
                    // One PLANTRAN instance is reused for every row; NUMERO_ is reset before each
                    // Validar.
                    PLANTRAN PlaTran = new PLANTRAN(ENr);
                    foreach (DataRow r in rs.Rows)
                    {
                        string strObser = _General.VACIO;

                        // PLANESTRAN_ID is narrowed to short; rows whose plan does not validate
                        // are skipped and left unstamped.
                        PlaTran.NUMERO_ = FuncionesComunes.NNInt16(r[_Tablas.PLANESTRAN_ID]);

                        if (PlaTran.Validar())
                        {

                            // Only NOVEDAD_BAJOPRECIOS has work attached. Rows with any other code
                            // still get stamped below with OK and an empty observation.
                            switch (r[_Tablas.COD_MOVIMIENTO].ToString())
                            {
                                case _Movimientos.NOVEDAD_BAJOPRECIOS:
                                    DoBajoPrecios(ENr, r, conDebugF, ref strObser);
                                    // Mail goes out only when an administrator address is set and
                                    // DoBajoPrecios left a non-empty result. DoBajoPrecios clears
                                    // that result on each full run and leaves it untouched when no
                                    // published novelty is found.
                                    if (!string.IsNullOrEmpty(sMailToAdmin) && !string.IsNullOrEmpty(strObser))
                                    {
                                        MailAddressCollection to = new MailAddressCollection();
                                        MailAddressCollection cc = null;
                                        MailAddressCollection bcc = null;
                                        to.Add(sMailToAdmin);

                                        if (!string.IsNullOrEmpty(sMailToAdminCC))
                                        {
                                            cc = new MailAddressCollection();
                                            cc.Add(sMailToAdminCC);
                                        }
                                        if (!string.IsNullOrEmpty(sMailToAdminBCC))
                                        {
                                            bcc = new MailAddressCollection();
                                            bcc.Add(sMailToAdminBCC);
                                        }
                                        // Message body: the configured text, the observation, the
                                        // company name, the task name, the SQL server, the
                                        // database and the machine id.
                                        string NovMessage = sNovMsg + _General.NLNL + strObser + _General.PUNTO + ENr.Empresa.NOMBRE_ + _General.NL + _General.SERVIDOR_WEB + Tarea + _General.NL + _General.MENSAJE_SERVER_SQL + ENr.Server + _General.NL + _General.MENSAJE_BASE + ENr.Base + _General.NLNL + _General.MENSAJE_MAQUINA + sIdMaquina + _General.PUNTO;
                                        // A mail or port-parse failure here jumps to the outer
                                        // catch, so this row is not stamped and no later rows are
                                        // processed.
                                        FuncionesComunes.SendMail(new MailAddress(sMailFrom, _General.MAIL_FROMNAME), to, sMailSubject + _General.ARROBA,  NovMessage, sMailUser, int.Parse(sMailPort), sMailServer, sMailPass, cc, bcc, _General.VACIO);
                                    }
                                    break;

                            }
                        
                            // The row is stamped OK even when DoBajoPrecios logged an error,
                            // because that method catches its own exceptions.
                            PlaTran.OBSERV_ = _General.OK + _General.SEPARADOR + strObser;
                            PlaTran.FECNOV_ = FuncionesComunes.Now();
                            PlaTran.Modificar();
                        }
                    }
                } 

                return;
            }
            catch(Exception ex)
            {
                // Any exception ends the pass over the rows; rows already stamped keep their
                // update.
                FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.ERROR_GENERAL + ex.Message + _General.PUNTO);
                return;
            }
            finally
            {
                // Runs on every exit from the try, including the early returns.
                ENr.DesConectar();
            }
        }

        /// <summary>
        /// Runs the multi-company planned-novelties query with no parameters and returns all rows,
        /// possibly none.
        /// </summary>
        public DataTable GetNovedadesPlaneadas(Entorno ENr)
        {
            string strSql = SQL_Protocolo.NovedadesPlaneadasMultiEmpresa;
            DataTable rs = new DataTable();
            ENr.DB.Query(strSql, rs);

            return rs;
        }

        /// <summary>
        /// Returns a row only when the query yields exactly one; zero or several matches both give
        /// null, which DoBajoPrecios treats as "server not planned".
        /// </summary>
        public DataRow GetNovedadPublicada(Entorno ENr, string sAccion, short nSuc)
        {
            string strSql = SQL_Protocolo.ProtoNovedad;

            ENr.DB.AddParameter<string>("@CODIGO_PLAN_", sAccion, null);
            // The branch number is bound to the @ERP_IDENTIFIER parameter of the protocol query.
            ENr.DB.AddParameter<short>("@ERP_IDENTIFIER", nSuc, null);
            

            DataTable rs = new DataTable();
            ENr.DB.Query(strSql, rs);

            if (rs.Rows.Count == 1)
                return rs.Rows[0];
            else
                return null;
        }

        /// <summary>
        /// Every step reads from ENdes (the web-side database described by the row) and writes
        /// through StockBW on ENr. Exceptions are logged here and not rethrown, so the caller
        /// carries on with whatever sResult holds at that point.
        /// </summary>
        public void DoBajoPrecios(Entorno ENr, DataRow r, int nDebug, ref string sResult)
        {
            // Server, base, port and user come from columns of the planned row itself, so each row
            // may point at a different web database.
            Entorno ENdes = new Entorno(0) { EntornoUnico = true, Server = r[_Tablas.WEB_SERVER].ToString(), Base = r[_ServiceNov.WEB_BASE].ToString(), Port = FuncionesComunes.NNInt32(r[_ServiceNov.WEB_PORT]), User = r[_ServiceNov.WEB_USER].ToString() };
            // An empty or null WEB_PASS column falls back to ENr's password instead of decrypting
            // an empty value.
            if (!string.IsNullOrEmpty(FuncionesComunes.NNString(r[_ServiceNov.WEB_PASS])))
            {
                ENdes.Pass = DesEncriptarCadena(FuncionesComunes.NNString(r[_ServiceNov.WEB_PASS]));
            }
            else
            {
                //Asumimos el misno del WS (legacy)
                ENdes.Pass = ENr.Pass;
            }

            ENdes.ConPool = false;
            try
            {

                ENdes.Conectar();

                // The published novelty row supplies LASTUPDATE, the cut-off date for every
                // "modified since" query below, plus the plan id used in the final update.
                DataRow r2 = GetNovedadPublicada(ENdes, _Novedades.BAJO_PRECIOS, FuncionesComunes.NNInt16(r[_ServiceNov.ERP_SUC])); //A doptar por el estandar!

                if (r2 != null)
                {
                    StockBW StkERP = new StockBW(ENr);
                    int Cant = 0;

                    // The price-list filter comes from parameter FILTROLPNOVEDAD of company 1.
                    // When the parameter does not validate, TEXTO2_ is forced to empty, meaning no
                    // filter.
                    PARAMETROS Par = new PARAMETROS(ENr) { EMPRES_ = 1, CODIGO_ = _Parametros.FILTROLPNOVEDAD };
                    if (!Par.Validar())
                    {
                        Par.TEXTO2_ = _General.VACIO;
                    }

                    if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.PROCESANDO + FuncionesComunes.NNInt16(r[_ServiceNov.ERP_SUC]).ToString() + _ServiceNov.DESDE + FuncionesComunes.NNDateTime(r2[_ServiceNov.LASTUPDATE]).ToShortDateString() + _General.PUNTO2);
                    // Articles are filtered by LASTUPDATE, the published row's OBSERV value and
                    // the price-list filter. Cant keeps this article count for the final plan
                    // update.
                    DataTable dt = StkERP.GetArticulosModificados(ENdes, FuncionesComunes.NNDateTime(r2[_ServiceNov.LASTUPDATE]), FuncionesComunes.NNString(r2[_ServiceNov.OBSERV]), Par.TEXTO2_);
                    Cant = dt.Rows.Count;
                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad,  _ServiceNov.ARTICULOS_INFORMADOS_CANT + Cant.ToString() + _General.PUNTO2);
                        if (Cant > 0)
                        {
                            StkERP.GraboArticulosModificados(dt);
                        }

                    // Price lists are refreshed only when no filter is set.
                    if(string.IsNullOrEmpty(Par.TEXTO2_))
                    {
                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad,  _ServiceNov.ACTUALIZANDOLISTAS);
                        StkERP.ActualizarListasDePrecios(ENdes);
                    }
                    
                    if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad,  _ServiceNov.PRECIOS );
                    // Prices use the same cut-off date and filter. sResult is cleared just before,
                    // so it holds only what GraboPreciosDeArticulosModificados reports, or stays
                    // empty when no prices came back.
                    dt = StkERP.GetPreciosDeArticulosModificados(ENdes, FuncionesComunes.NNDateTime(r2[_ServiceNov.LASTUPDATE]), Par.TEXTO2_);
                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.PRECIOS_INFORMADOS_CANT + dt.Rows.Count.ToString() + _General.PUNTO);
                        sResult = _General.VACIO;
                        if(dt.Rows.Count > 0)
                        {
                            StkERP.GraboPreciosDeArticulosModificados(dt, ref sResult);
                            if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.PRECIOS_GRABADOS_CANT + dt.Rows.Count.ToString() + _General.PUNTO + sResult + _General.PUNTO);
                        }

                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad,  _ServiceNov.GRUPOS);
                        // Groups use only the cut-off date, and offers use no date at all; each is
                        // saved only when rows were returned.
                        dt = StkERP.GetGruposDeArticulosModificados(ENdes, FuncionesComunes.NNDateTime(r2[_ServiceNov.LASTUPDATE]));
                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.GRUPOS_INFORMADOS_CANT + dt.Rows.Count.ToString() + _General.PUNTO);
                        if (dt.Rows.Count > 0)
                        {
                            StkERP.GraboGruposDeArticulosModificados(dt);
                        }

                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad,  _ServiceNov.OFERTAS);
                        dt = StkERP.GetOfertasActivas(ENdes);
                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.OFERTAS_INFORMADAS_CANT + dt.Rows.Count.ToString() + _General.PUNTO);
                        if (dt.Rows.Count > 0)
                        {
                            StkERP.GraboOfertasActivas(dt);
                        }
                        
                        // Clears parameters that may still be bound on ENdes.DB from earlier calls
                        // in this method, so they do not go out with the update.
                        ENdes.DB.ClearAllParameters();
                        ENdes.DB.AddParameter<object>("@CODIGO_PLAN_", r2[_Tablas.PLANESTRAN_ID], null);
                        // The text stored is the article count (not the price count), followed by
                        // the ARTICULOS_INFORMADOS label and the current time. For example, 12
                        // articles produce "12" + label + the time.
                        ENdes.DB.AddParameter<string>("@ERP_IDENTIFIER", Cant.ToString() + _ServiceNov.ARTICULOS_INFORMADOS + FuncionesComunes.Now().ToString(), null);
                        // The update runs only after every step above has succeeded, so an
                        // exception earlier leaves the published row untouched by this method.
                        ENdes.DB.Execute(SQL_Protocolo.UpdPlanNovedad);
                        if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.FIN_NOVEDAD);
                }
                else
                {
                    // No published novelty for this branch: nothing is copied and sResult keeps
                    // its incoming value.
                    if (nDebug == 1) FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.SERVIDOR_NOP + FuncionesComunes.NNInt16(r[_ServiceNov.ERP_SUC]).ToString() + _General.PUNTO2);
                }
            }
            catch (Exception ex)
            {
                FuncionesComunes.WriteServiceLog(ArchLogNovedad, _ServiceNov.ERROR_NOVEDAD + r[_Tablas.COD_MOVIMIENTO].ToString() + _General.Pipe + r[_Tablas.COD_INTERNO].ToString() + _General.DOSPUNTOS + ex.Message + _General.PUNTO);
            }

            // Reached after both success and a logged exception, since the catch does not rethrow.
            ENdes.DesConectar();
            ENdes.Dispose();

        }
        #endregion

        #region CAE
        /// <summary>
        /// Same connection and mail keys as GetTagsNovedades, with a different WEB_SERVER default,
        /// plus the CAE keys and EAI_REPLYTO; SMTPC_SSL and LOGIN_DEBUG are not included.
        /// </summary>
        public static Dictionary<string, string> GetTagsCAE()
        {
            return new Dictionary<string, string>()
                {
                    { _ServiceNov.WEB_SERVER, _ServiceCAE.CAE_WEB_SERVER_DEFAULT }
                    ,{ _ServiceNov.SERVER, _ServiceNov.SERVER_DEFAULT }
                    ,{ _ServiceNov.BASE, _ServiceNov.BASE_DEFAULT }
                    ,{ _ServiceNov.PORT, _ServiceNov.PORT_DEFAULT }
                    ,{ _ServiceNov.USER, _ServiceNov.USER_DEFAULT }
                    ,{ _ServiceNov.PASS, _ServiceNov.PASS_DEFAULT }
                    ,{ _ServiceCAE.CAE_VERSION, _ServiceCAE.CAE_VERSION_CURRENT }
                    ,{ _ServiceCAE.CAE_CRT, _ServiceCAE.CAE_CRT_DEFAULT }
                    ,{ _ServiceCAE.CAE_KEY, _ServiceCAE.CAE_KEY_DEFAULT  }
                    ,{ _ServiceCAE.CAE_SIGNER, _ServiceCAE.CAE_SIGNER_DEFAULT }
                    ,{ _ServiceCAE.CAE_SIGNER_TARGET, _ServiceCAE.CAE_SIGNERTARGET_DEFAULT }
                    ,{ _ServiceCAE.MODO_SF_PV, _ServiceCAE.MODO_SF_PV_DEFAULT }
                    ,{ _ServiceCAE.CAE_CONCURRECY, _ServiceCAE.CAE_CONCURRECY_DEFAULT }
                    ,{ _ServiceCAE.CAE_AUTHER, FuncionesComunes.PUBLIC_PATH + _ServiceCAE.CAE_AUTHER_DEFAULT + FuncionesComunes.SB }
                    ,{ _ServiceCAE.CAE_CERTFILE, FuncionesComunes.PUBLIC_PATH + _ServiceCAE.CAE_CERTFILE_DEFAULT + FuncionesComunes.SB }
                    ,{ _ServiceCAE.CAE_CUIT, _ServiceCAE.CAE_CUIT_DEFAULT }
                    ,{ _ServiceNov.MAIL_FROM, _ServiceNov.MAIL_FROM_DEFAULT }
                    ,{ _ServiceNov.EAI_MAIL, _General.VACIO }
                    ,{ _ServiceNov.EAI_CC, _General.VACIO }
                    ,{ _ServiceNov.EAI_BCC, _General.VACIO }
                    ,{ _ServiceNov.MAIL_SUBJECTNovBP, _ServiceNov.MAIL_SUBJECTNovBP_DEFAULT }
                    ,{ _ServiceNov.SMTPC_USER, _ServiceNov.SMTPC_USER_DEFAULT }
                    ,{ _ServiceNov.SMTPC_PORT, _ServiceNov.SMTPC_PORT_DEFAULT }
                    ,{ _ServiceNov.SMTPC_SERV, _ServiceNov.SMTPC_SERV_DEFAULT }
                    ,{ _ServiceNov.SMTPC_PASS, _ServiceNov.SMTPC_PASS_DEFAULT }
                    ,{ _ServiceNov.EAI_MSG, _ServiceNov.EAI_MSGNovBP_DEFAULT }
                    ,{ _ServiceNov.ID_MAQUINA, _ServiceNov.ID_MAQUINA_DEFAULT }
                    ,{ _ServiceNov.EAI_REPLYTO, _General.VACIO }
                    ,{ _ServiceNov.TIMEZONE, _ServiceNov.TIMEZONE_DEFAULT }
                };
        }

        public void DoCAE(string sPath, string Tarea)
        {
            //Motor.AccessODBC, Motor.MSSQL, Motor.Oracle, and Motor.MySQL.
            Entorno ENr = new Entorno(0) { EntornoUnico = true, Server = LeerValorServicio(sPath, Tarea, _ServiceNov.SERVER, "."), Base = LeerValorServicio(sPath, Tarea, _ServiceNov.BASE, _ServiceCAE.MODO_SF_BASE), Port = Int32.Parse(LeerValorServicio(sPath, Tarea, _ServiceNov.PORT, _ServiceNov.PORT_DEFAULT)), User = LeerValorServicio(sPath, Tarea, _ServiceNov.USER, _ServiceNov.USER_DEFAULT), Pass = DesEncriptarCadena(LeerValorServicio(sPath, Tarea, _ServiceNov.PASS, EncriptarCadena(_ServiceNov.PASS_DEFAULT))) };
            // The Entorno built above, including the port parse, runs before the try, so a bad
            // PORT value throws to the caller. CERTFile, read from the CAE_CRT key, is the value
            // that selects the request routine below.
            string Version = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_VERSION, _ServiceCAE.CAE_VERSION_CURRENT);
            string CERTFile = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_CRT, _ServiceCAE.CAE_CRT_DEFAULT);
            string KeyFile = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_KEY, _ServiceCAE.CAE_KEY_DEFAULT);
            string sSigner = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_SIGNER, _ServiceCAE.CAE_SIGNER_DEFAULT);
            string sSignerTarget = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_SIGNER_TARGET, _ServiceCAE.CAE_SIGNERTARGET_DEFAULT);
            string sPVSalesForce = LeerValorServicio(sPath, Tarea, _ServiceCAE.MODO_SF_PV, _ServiceCAE.MODO_SF_PV_DEFAULT);
            // A non-numeric concurrency value is converted by NNInt32; its result is passed on as
            // the argument to GetCAEPendientes.
            int sConcurrency = FuncionesComunes.NNInt32(LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_CONCURRECY, _ServiceCAE.CAE_CONCURRECY_DEFAULT));
            string sCertLocation = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_AUTHER, FuncionesComunes.PUBLIC_PATH + _ServiceCAE.CAE_AUTHER_DEFAULT + FuncionesComunes.SB);
            string sCertFile = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_CERTFILE, FuncionesComunes.PUBLIC_PATH + _ServiceCAE.CAE_CERTFILE_DEFAULT + FuncionesComunes.SB);
            string CUIT = LeerValorServicio(sPath, Tarea, _ServiceCAE.CAE_CUIT, _ServiceCAE.CAE_CUIT_DEFAULT);

            try
            {
                #region Pedir CAE (no se hablar en C#)
                // When the configured base equals the MODO_SF_BASE default, the task runs in mail
                // mode and opens no database connection; any other base reads pending CAE rows
                // from that database.
                if (ENr.Base != _ServiceCAE.MODO_SF_BASE)
                {
                    ENr.ConPool = false;
                    ENr.Conectar();
                    ContableBW ConBW = new ContableBW(ENr);
                    // Nothing is sent when there are no pending rows.
                    DataTable rs = ConBW.GetCAEPendientes(sConcurrency);
                    if (rs.Rows.Count > 0)
                    {
                        FuncionesComunes.WriteServiceLog(ArchLogCAE,Tarea + _ServiceCAE.CAE_CONTACTANDO + CERTFile + _ServiceCAE.CAE_PORCOMPROBANTES + rs.Rows.Count.ToString() + _ServiceCAE.CAE_REGISTROS);

                        switch (CERTFile)
                        {
                            case _ServiceCAE.CAE_REQUEST_SABE_CURSORV1:
                                // The final flag is true only when the MODO_SF_PV setting equals
                                // MODO_SF_P2M. The same comparison feeds each routine below.
                                SendCAERequestV1(rs, Version, CERTFile, KeyFile, sSigner, sSignerTarget, ENr, (sPVSalesForce == _ServiceCAE.MODO_SF_P2M));
                                break;
                            case _ServiceCAE.CAE_REQUEST_SABE_CURSORFE_X:
                                SendCAERequestFEXV1(rs, Version, CERTFile, KeyFile, sSigner, sSignerTarget, ENr, (sPVSalesForce == _ServiceCAE.MODO_SF_P2M));
                                break;
                            case _ServiceCAE.CAE_REQUEST_MTX:
                                SendCAERequestMTX(rs, Version, CERTFile, KeyFile, sSigner, sSignerTarget, ENr, (sPVSalesForce == _ServiceCAE.MODO_SF_P2M));
                                break;
                            case _ServiceCAE.CAE_REQUEST_LSP:
                                // The LSP routine is the only one that also gets the configuration
                                // path and task name.
                                SendCAERequestLSP(rs, Version, CERTFile, KeyFile, sSigner, sSignerTarget, ENr, (sPVSalesForce == _ServiceCAE.MODO_SF_P2M), sPath, Tarea);
                                break;
                            // An unrecognised CRT value is only logged; no request is made.
                            default:
                                FuncionesComunes.WriteServiceLog(ArchLogCAE,_ServiceCAE.CAE_MODOINVALIDO + CERTFile + _General.PUNTO);
                                break;
                        }
                    }
                }
                else
                {
                    //modo email
                    switch (CERTFile)
                    {
                        // In mail mode only the V1 request is handled, working from the configured
                        // certificate location and file instead of a database table.
                        case _ServiceCAE.CAE_REQUEST_SABE_CURSORV1:
                            SendCAERequestV1_CSV(sCertLocation, sCertFile, Version, CERTFile, KeyFile, sSigner, sSignerTarget, (sPVSalesForce == _ServiceCAE.MODO_SF_P2M));
                            break;
                        case _ServiceCAE.CAE_REQUEST_SABE_CURSORFE_X:
                        // These two modes are accepted in mail mode but do nothing.
                        case _ServiceCAE.CAE_REQUEST_MTX:
                            break;
                        default:
                            FuncionesComunes.WriteServiceLog(ArchLogCAE, _ServiceCAE.CAE_MODOINVALIDO + CERTFile + _General.PUNTO);
                            break;
                    }
                }

                #endregion

            }
            catch (Exception ex)
            {
                // Errors from any request routine end up here and are logged, not thrown.
                FuncionesComunes.WriteServiceLog(ArchLogCAE, _ServiceNov.ERROR_GENERAL + ex.Message + _General.PUNTO);
            }
            finally
            {
                // Called in both modes, including mail mode, where Conectar was never called.
                ENr.DesConectar();
            }
        }

        #endregion
    }
}
