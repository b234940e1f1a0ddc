/*
 * Rebuilds a per-request database environment for a company alias taken from configuration.
 * ReestablecerConexion drives the flow. setSession copies the alias's connection settings into the
 * HTTP session, and setEntorno reads them back into the Entorno passed by ref. The environment is
 * then connected, and the user or account is looked up through the dbContext. After that, several
 * static FuncionesComunes fields are filled and the environment is marked logged in. The result is
 * null on success, or an ErrorDetailModel describing the first step that failed.
 */
using Comunes;
using SylaVel;
using Microsoft.AspNetCore.Http;
using Microsoft.Extensions.Configuration;
using DorvaBex.Controllers;
using BE_Comprobantes;
using DorvaBex.DTOs.DTOModels;
using DBContext;
using System.Linq.Expressions;

namespace DorvaBex.UtilData
{
    public class FunComunes
    {
        /// <summary>
        /// Values are read from the session, so setSession must have run in the same session first.
        /// A missing "port" falls back to 3050, while missing strings stay null. Any exception,
        /// such as a null HttpContext, is logged and swallowed, leaving the Entorno partly filled.
        /// </summary>
        public static void setEntorno( ref Entorno _entorno, IHttpContextAccessor httpContextAccessor )
        {
            try
            {
                _entorno.Server = httpContextAccessor.HttpContext.Session.GetString("server");
                _entorno.Port = httpContextAccessor.HttpContext.Session.GetInt32("port") ?? 3050;
                _entorno.Base = httpContextAccessor.HttpContext.Session.GetString("base");
                _entorno.User = httpContextAccessor.HttpContext.Session.GetString("user");
                _entorno.Pass = httpContextAccessor.HttpContext.Session.GetString("pass");

                // The null-forgiving operators assume there is an entry assembly and that it
                // carries a version.
                _entorno.Version = System.Reflection.Assembly.GetEntryAssembly()!.GetName()!.Version!.ToString();
                _entorno.ArchLog = FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG";
                _entorno.ModoServer = true;

                // Logueado is reset to false here; only ReestablecerConexion sets it back to true,
                // after the company validates.
                _entorno.Logueado = false;
                _entorno.Motor = FuncionesComunes.EMotores.Firebird;
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error al setear el entorno" + ex.Message + ex.InnerException?.Message);
            }
            return;
        }

        /// <summary>
        /// Keys have the form settings:empresas:{alias}:server, :port, :database, :user and :pass.
        /// An alias that is absent from configuration stores null strings rather than raising an
        /// error.
        /// </summary>
        public static void setSession(string alias, IConfiguration _config, IHttpContextAccessor httpContextAccessor)
        {
            try
            {
                httpContextAccessor.HttpContext.Session.SetString( "server" , Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue<string>(_config, "settings:empresas:" + alias + ":server"));
                // The port is read as a string and parsed, so a missing or non-numeric value such
                // as "abc" stores 3050.
                httpContextAccessor.HttpContext.Session.SetInt32( "port", int.TryParse(Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue<string>(_config, "settings:empresas:" + alias + ":port"), out int data) ? data : 3050 );
                httpContextAccessor.HttpContext.Session.SetString( "base", Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue<string>(_config, "settings:empresas:" + alias + ":database"));
                httpContextAccessor.HttpContext.Session.SetString( "user",  Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue<string>(_config, "settings:empresas:" + alias + ":user"));
                httpContextAccessor.HttpContext.Session.SetString( "pass", Microsoft.Extensions.Configuration.ConfigurationBinder.GetValue<string>(_config, "settings:empresas:" + alias + ":pass"));
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error(ex, "Error al setear la sesion" + ex.Message + ex.InnerException?.Message);
            }

            return;
        }

        /// <summary>
        /// Callers test the result for null, since any failure returns an ErrorDetailModel with
        /// code 500. The username picks the path: one containing '@' is treated as an account
        /// e-mail, and anything else as an internal login.
        /// </summary>
        public static ErrorDetailModel ReestablecerConexion(ref Entorno _entorno, IConfiguration _config, IHttpContextAccessor httpContextAccessor, dbContext _context, string alias, string username)
        {
            ErrorDetailModel errorModel = new ErrorDetailModel();

            // A null alias skips all setup and falls through to the error built at the end of the
            // method.
            if( alias != null )
            {
                setSession(alias, _config, httpContextAccessor);
                setEntorno(ref _entorno, httpContextAccessor);

                _entorno.Conectar();
                // username must be non-null, because Contains is called on it directly.
                if (!username.Contains('@'))
                {
                    // FirstOrDefault returns null when no login matches; an error report is then
                    // returned.
                    var usuario = _context.USUARIOs.Where(x => x.LOGIN == username).FirstOrDefault();
                    if (usuario == null)
                    {
                        errorModel.State = "Error";
                        errorModel.Code = 500;
                        errorModel.Type = "https://httpstatuses.com/500";
                        errorModel.Detail = "No se encontro el usuario.";
                        errorModel.Errors.Add(new ErrorModel { Code = 500, Detail = "No se encontro el usuario. No se pudo reestablecer la conexion." });

                        Serilog.Log.Error("No se encontro el usuario.");

                        return errorModel;
                    }
                    // Only NUMERO is copied onto the environment's user. Usuario.Validar further
                    // down runs only on this login path.
                    _entorno.Usuario.NUMERO_ = usuario.NUMERO;
                }
                else
                {
                    // Same case for e-mail: an unknown address leaves cuenta null and an error
                    // report is returned.
                    CUENTA cuenta = _context.CUENTAs.Where(x => x.MAIL == username).FirstOrDefault();
                    if (cuenta == null)
                    {
                        errorModel.State = "Error";
                        errorModel.Code = 500;
                        errorModel.Type = "https://httpstatuses.com/500";
                        errorModel.Detail = "No se encontro la cuenta.";
                        errorModel.Errors.Add(new ErrorModel { Code = 500, Detail = "No se encontro la cuenta. No se pudo reestablecer la conexion." });

                        Serilog.Log.Error("No se encontro la cuenta.");

                        return errorModel;
                    }
                    // The account's stored PASSWD is what gets handed to SetCliente, not anything
                    // supplied by the caller.
                    _entorno.SetCliente(username, cuenta.PASSWD);
                }
                FuncionesComunes.SysInfo = "Api Server";
                FuncionesComunes.Version = _entorno.Version;
                FuncionesComunes.StreamActivo = "MelvaZaAPI";

                // The company number is fixed at 1, whatever the alias or user.
                _entorno.Empresa.NUMERO_ = 1;
                if (!_entorno.Empresa.Validar())
                {
                    errorModel.State = "Error";
                    errorModel.Code = 500;
                    errorModel.Type = "https://httpstatuses.com/500";
                    errorModel.Detail = "No se pudo validar la empresa.";
                    errorModel.Errors.Add(new ErrorModel { Code = 500, Detail = "No se pudo validar la empresa. No se pudo reestablecer la conexion." });

                    Serilog.Log.Error("No se pudo validar la empresa.");

                    return errorModel;
                }
                // Logueado and the static FuncionesComunes fields are set before the user check
                // below. If user validation then fails, the error is returned with these already
                // written.
                _entorno.Logueado = true;
                FuncionesComunes.BaseDeDatosActiva = _entorno.Server + ":" + _entorno.Base;
                FuncionesComunes.EmpresaActiva = _entorno.Empresa.NOMBRE_ + "(" + _entorno.Empresa.CUIT_ + ")";
                // The "(Interno)" suffix is appended on both paths, including e-mail accounts.
                FuncionesComunes.UsuarioActivo = _entorno.Usuario.LOGIN_ + "(Interno)";

                if (!username.Contains('@') )
                {
                    if (!_entorno.Usuario.Validar())
                    {
                        errorModel.State = "Error";
                        errorModel.Code = 500;
                        errorModel.Type = "https://httpstatuses.com/500";
                        errorModel.Detail = "No se pudo validar el usuario.";
                        errorModel.Errors.Add(new ErrorModel { Code = 500, Detail = "No se pudo validar el usuario. No se pudo reestablecer la conexion." });

                        Serilog.Log.Error("No se pudo validar el usuario.");

                        return errorModel;
                    }
                }
                // Success is signalled by returning null rather than an empty model.
                errorModel = null;
                Serilog.Log.Information("Se reconecto el entorno exitosamente.");
                return errorModel;
            }

            // This point is reached only when alias is null.
            errorModel.State = "Error";
            errorModel.Code = 500;
            errorModel.Type = "https://httpstatuses.com/500";
            errorModel.Detail = "Se intento buscar el alias en el default.json pero no se encontro.";
            errorModel.Errors.Add(new ErrorModel { Code = 500, Detail = "Se intento buscar el alias en el default.json pero no se encontro." });

            Serilog.Log.Error("Se intento buscar el alias en el default.json pero no se encontro.");
            
            return errorModel;
        }

    }

    
}
