/*
 * Rebuilds a request's database environment from the caller's token. It reads the "Alias" and
 * "User" claims, copies that alias's connection settings from configuration into the session, then
 * loads them from the session into the Entorno passed by ref. ReestablecerConexion drives the
 * sequence and must call setSession before setEntorno, because setEntorno only reads session keys.
 * After Conectar, the user is resolved either as an internal login against USUARIO or as a mail
 * against CUENTA; then company 1 is validated and static FuncionesComunes fields are filled. A
 * null return means success, and any failure returns an ErrorDetailModel.
 */
using Comunes;
using DBContext;
using SabioAPI.DTOs.DTOModels;
using System;
using System.Linq;
using System.Security.Claims;

using Microsoft.AspNetCore.Http;
using SylaVel;
using Microsoft.Extensions.Configuration;
using Microsoft.Extensions.Primitives;

namespace SabioAPI.UtilData
{
    public class FunComunes
    {
        /// <summary>
        /// Fills the environment only from the session keys that setSession writes; a missing port
        /// falls back to 3050. Any exception is logged and swallowed, so the caller continues with
        /// whatever fields were set before the failure.
        /// </summary>
        public static void setEntorno(ref Entorno _entorno, IHttpContextAccessor httpContextAccessor)
        {
            try
            {
                _entorno.Server = httpContextAccessor.HttpContext.Session.GetString("server");
                _entorno.Port = httpContextAccessor.HttpContext.Session.GetInt32("port") ?? 3050;
                _entorno.Base = httpContextAccessor.HttpContext.Session.GetString("base");
                _entorno.User = httpContextAccessor.HttpContext.Session.GetString("user");
                _entorno.Pass = httpContextAccessor.HttpContext.Session.GetString("pass");

                _entorno.Version = System.Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString();
                _entorno.ArchLog = FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG";
                // Logueado starts as false here; only ReestablecerConexion sets it to true, and
                // only after the company validates.
                _entorno.ModoServer = true;
                _entorno.Logueado = false;
                _entorno.Motor = FuncionesComunes.EMotores.Firebird;
            }
            catch (Exception e)
            {
                MyLogger.logger.Error(e, "Error al setear el entorno" + e.Message + e.InnerException?.Message);
            }
        }
        /// <summary>
        /// The alias is concatenated into the configuration path, so an alias of "X" reads keys
        /// such as Settings:Empresas:X:server. Errors are logged and not rethrown.
        /// </summary>
        public static void setSession(string alias, IConfiguration _config, IHttpContextAccessor httpContextAccessor)
        {
            try
            {
                httpContextAccessor.HttpContext.Session.SetString("server", _config.GetValue<string>("Settings:Empresas:" + alias + ":server"));
                // The port is read from configuration as a string; a missing or non-numeric value
                // such as "abc" fails TryParse and stores 3050, the same default setEntorno uses.
                httpContextAccessor.HttpContext.Session.SetInt32("port", int.TryParse(_config.GetValue<string>("Settings:Empresas:" + alias + ":port"), out int port) ? port : 3050);
                httpContextAccessor.HttpContext.Session.SetString("base", _config.GetValue<string>("Settings:Empresas:" + alias + ":database"));
                httpContextAccessor.HttpContext.Session.SetString("user", _config.GetValue<string>("Settings:Empresas:" + alias + ":user"));
                httpContextAccessor.HttpContext.Session.SetString("pass", _config.GetValue<string>("Settings:Empresas:" + alias + ":pass"));
            }
            catch (Exception e)
            {
                MyLogger.logger.Error(e, "Error al setear la sesion" + e.Message + e.InnerException?.Message);
            }
        }
        /// <summary>
        /// Returns null when the environment is reconnected, or an ErrorDetailModel that describes
        /// the first step that failed. The ref Entorno is modified in place, even on failure paths.
        /// </summary>
        public static ErrorDetailModel ReestablecerConexion(ref Entorno _entorno, IConfiguration _config, IHttpContextAccessor httpContextAccessor, dbContext _context)
        {
            ErrorDetailModel result = new ErrorDetailModel();
            // HttpContext and User are null-guarded, so a request with no context or no claims
            // yields a null alias and takes the 400 path below.
            string alias = httpContextAccessor.HttpContext?.User?.Claims.FirstOrDefault(c => c.Type == "Alias")?.Value;
            string usuario = httpContextAccessor.HttpContext?.User?.Claims.FirstOrDefault(c => c.Type == "User")?.Value;
            if (string.IsNullOrEmpty(alias) || string.IsNullOrEmpty(usuario))
            {
                // This early return is the only failure that uses State "400" and leaves Code
                // unset; the later failures use State "Error" with Code 500.
                result = new ErrorDetailModel { State = "400", Type = "InvalidUser", Detail = "Alias o usuario no encontrado en el token." };
                return result;
            }
            if (alias != null)
            {
                setSession(alias, _config, httpContextAccessor);
                setEntorno(ref _entorno, httpContextAccessor);

                // The connection is opened after the environment is filled from the session and
                // before any user or account lookup.
                _entorno.Conectar();
                // The presence of '@' decides the login kind: a value containing it is treated as
                // a cloud mail, and any other value is treated as an internal LOGIN.
                if (!usuario.Contains('@')) // Procesar logueo interno
                {
                    // A login with no USUARIO row is reported as a validation failure instead of
                    // attempting the lookup.
                    if (_context.USUARIOs.Any(x => x.LOGIN == usuario))
                    {
                        // Any has already confirmed that a matching row exists. Only its NUMERO is
                        // copied onto the environment's user, and the internal user is checked
                        // later through Usuario.Validar.
                        _entorno.Usuario.NUMERO_ = _context.USUARIOs.FirstOrDefault(x => x.LOGIN == usuario).NUMERO;
                    }
                    else
                    {
                        result.State = "Error";
                        result.Code = StatusCodes.Status500InternalServerError;
                        result.Type = "https://httpstatuses.com/500";
                        result.Detail = "No se pudo validar el usuario.";
                        result.Errors.Add(new ErrorModel { Code = StatusCodes.Status500InternalServerError, Detail = "No se pudo validar el usuario. No se pudo reestablecer la conexion." });
                        Serilog.Log.Error("No se pudo validar el usuario." + result.Errors[0].Detail);
                        return result;
                    }
                }
                else // Procesar logueo cloud
                {
                    CUENTA cliente = _context.CUENTAs.FirstOrDefault(x => x.MAIL == usuario);
                    // The cloud password is taken from the CUENTA row; a mail with no matching
                    // account is reported as a validation failure.
                    if (cliente == null)
                    {
                        result.State = "Error";
                        result.Code = StatusCodes.Status500InternalServerError;
                        result.Type = "https://httpstatuses.com/500";
                        result.Detail = "No se encontro la cuenta.";
                        result.Errors.Add(new ErrorModel { Code = StatusCodes.Status500InternalServerError, Detail = "No se encontro la cuenta. No se pudo reestablecer la conexion." });
                        Serilog.Log.Error("No se encontro la cuenta.");
                        return result;
                    }
                    // The cloud client is set from the mail in the token and the PASSWD stored on
                    // the matching CUENTA row.
                    _entorno.SetCliente(usuario, cliente.PASSWD, false);
                }
                // These are static fields, so every reconnection overwrites them for the whole
                // process.
                FuncionesComunes.SysInfo = "Api Server";
                FuncionesComunes.Version = _entorno.Version;
                FuncionesComunes.StreamActivo = "MelvaZaAPI";

                // The company number is fixed at 1 whatever the alias is.
                _entorno.Empresa.NUMERO_ = 1;
                if (!_entorno.Empresa.Validar())
                {
                    result.State = "Error";
                    result.Code = StatusCodes.Status500InternalServerError;
                    result.Type = "https://httpstatuses.com/500";
                    result.Detail = "No se pudo validar la empresa.";
                    result.Errors.Add(new ErrorModel { Code = StatusCodes.Status500InternalServerError, Detail = "No se pudo validar la empresa. No se pudo reestablecer la conexion." });
                    Serilog.Log.Error("No se pudo validar la empresa.");
                    return  result;
                }

                _entorno.Logueado = true;
                // The value combines the session's server and database, so server "srv" and base
                // "db.fdb" give "srv:db.fdb".
                FuncionesComunes.BaseDeDatosActiva = _entorno.Server + ":" + _entorno.Base;
                FuncionesComunes.EmpresaActiva = _entorno.Empresa.NOMBRE_ + "(" + _entorno.Empresa.CUIT_ + ")";
                // The LOGIN_ value gets the "(Interno)" suffix on both login paths; for example,
                // "x" becomes "x(Interno)".
                FuncionesComunes.UsuarioActivo = _entorno.Usuario.LOGIN_ + "(Interno)";

                if (!usuario.Contains('@'))
                {
                    // Only internal logins get this final check. By this point the company has
                    // validated and Logueado and the globals are already set.
                    if (!_entorno.Usuario.Validar())
                    {
                        result.State = "Error";
                        result.Code = StatusCodes.Status500InternalServerError;
                        result.Type = "https://httpstatuses.com/500";
                        result.Detail = "No se pudo validar el usuario.";
                        result.Errors.Add(new ErrorModel { Code = StatusCodes.Status500InternalServerError, Detail = "No se pudo validar el usuario. No se pudo reestablecer la conexion." });
                        Serilog.Log.Error("No se pudo validar el usuario.");
                        return result;
                    }
                }

                // Null tells the caller that the reconnection succeeded.
                result = null;
                Serilog.Log.Information("Se reconecto el entorno exitosamente.");
                return result;
            }
            else
            {
                result.State = "Error";
                result.Code = StatusCodes.Status500InternalServerError;
                result.Type = "https://httpstatuses.com/500";
                result.Detail = "Se intento buscar el alias en el default.json pero no se encontro.";
                result.Errors.Add(new ErrorModel { Code = StatusCodes.Status500InternalServerError, Detail = "Se intento buscar el alias en el default.json pero no se encontro." });
                Serilog.Log.Error("Se intento buscar el alias en el default.json pero no se encontro.");
                return result;
            }
        }
    }
}
