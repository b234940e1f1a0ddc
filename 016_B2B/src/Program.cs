/*
 * Starts a Wisej web session by setting shared environment defaults, then either shows the login
 * page or signs the user in from a token carried in the URL hash. The hash is parsed into
 * semicolon-separated key:value pairs, and the token is validated as a JWT signed with a symmetric
 * key. Its claims set the user type and the alias, and the alias supplies the database connection
 * stored in the shared EnvironmentHelper.Ent. After a successful login, a use case code is looked
 * up and its panel is created or reused by reflection, then placed on a new page that becomes the
 * main page. Later hash changes run the same sign-in path.
 */
using BaseControls;
using Comunes;
using System;
using System.IdentityModel.Tokens.Jwt;
using System.Linq;
using System.Security.Claims;
using System.Text;
using Microsoft.IdentityModel.Tokens;

namespace B2B
{
    internal static class Program
    {
        [STAThread]
        static void Main()
        {
            // Builds a default SQL Server environment in server mode so the shared helpers have an
            // Ent before any login. ProcesarHash later replaces it with one built from the alias's
            // connection data.
            EnvironmentHelper.Ent = (SylaVel.Entorno)new SylaVel.Entorno(FuncionesComunes.EMotores.Sqlserver) { Version = global::Wisej.Web.Application.ProductVersion, ModoServer = true };
            FuncionesComunes.SysInfo = "Web Server";
            FuncionesComunes.Version = EnvironmentHelper.Ent.Version;
            FuncionesComunes.StreamActivo = "MelvaZaWeb";

            // The handler is subscribed before the hash is read, so any hash set later in the
            // session goes through the same token login as the first one.
            Wisej.Web.Application.HashChanged += Application_HashChanged;

            // Si hay hash en la URL, validar y cargar la página directamente
            if (!string.IsNullOrEmpty(Wisej.Web.Application.Hash))
            {
                ProcesarHash(Wisej.Web.Application.Hash);
                // MainPage is only set in ShowUseCase, when a use case validates. On a bad token,
                // alias, user or use case, ProcesarHash leaves it empty, so the login page is
                // shown instead.
                if (Wisej.Web.Application.MainPage == null)
                    Wisej.Web.Application.MainPage = GetPage("LoginPage");
            }
            else // Si no hay hash, cargar la página de inicio de sesión normal
            {
                Wisej.Web.Application.MainPage = GetPage("LoginPage");
            }
        }

        /// <summary>
        /// Runs the token login again every time Wisej reports a new hash.
        /// </summary>
        private static void Application_HashChanged(object sender, Wisej.Web.HashChangedEventArgs e)
        {
            ProcesarHash(e.Hash);
        }

        /// <summary>
        /// Shows the start hash, then every query string pair as key=value joined by commas, e.g.
        /// ?a=1&amp;b=2 shows "a=1, b=2".
        /// </summary>
        private static void Application_ApplicationStart(object sender, EventArgs e)
        {
            global::Wisej.Web.AlertBox.Show("Start hash: " + Wisej.Web.Application.Hash);

            // Mostrar los parámetros en un MessageBox
            string queryString = string.Join(", ", Wisej.Web.Application.QueryString.AllKeys.Select(key => $"{key}={Wisej.Web.Application.QueryString[key]}"));
            global::Wisej.Web.AlertBox.Show("start query string: " + queryString);
        }

        /// <summary>
        /// Shows the same query string display as at start, labelled for a refresh.
        /// </summary>
        private static void Application_ApplicationRefresh(object sender, EventArgs e)
        {
            // Mostrar los parámetros en un MessageBox
            string queryString = string.Join(", ", Wisej.Web.Application.QueryString.AllKeys.Select(key => $"{key}={Wisej.Web.Application.QueryString[key]}"));
            global::Wisej.Web.AlertBox.Show("refresh query string: " + queryString);
        }

        /// <summary>
        /// Extrae el token del hash de la URL, lo valida y, si es correcto, ingresa a la aplicación.
        /// </summary>
        /// <param name="hash"></param>
        static void ProcesarHash(string hash)
        {
            if (string.IsNullOrEmpty(hash))
                return;

            // Strips a leading '#' so that "#token:abc;usecase:U1" and "token:abc;usecase:U1"
            // parse alike.
            if (hash.StartsWith("#"))
                hash = hash.Substring(1);

            // Each ';'-separated entry is a key:value pair, e.g. "token:abc;usecase:U1" yields
            // token "abc" and use case "U1".
            string[] parametros = hash.Split(';');
            string token = "";
            string usecasecode = "";


            foreach (string param in parametros)
            {
                string[] keyValue = param.Split(':');
                // Entries with no ':' or with more than one ':' are skipped. Keys match
                // case-insensitively, unknown keys are ignored, and a repeated key keeps its last
                // value.
                if (keyValue.Length == 2)
                {
                    switch (keyValue[0].ToLower())
                    {
                        case "token":
                            token = keyValue[1];
                            break;
                        case "usecase":
                            usecasecode = keyValue[1];
                            break;
                    }
                }
            }

            if (!string.IsNullOrEmpty(token))
            {
                // Validar el token
                var claimsPrincipal = ValidateToken(token);
                // ValidateToken returns null for any failure, such as a bad signature or an
                // expired token, which leads to the invalid-or-expired alert.
                if (claimsPrincipal != null)
                {
                    // Obtener datos del usuario desde el token
                    string Alias = claimsPrincipal.Claims.FirstOrDefault(c => c.Type == "Alias")?.Value;
                    string user = claimsPrincipal.Claims.FirstOrDefault(c => c.Type == "User")?.Value;
                    string TipoUsuario = claimsPrincipal.Claims.FirstOrDefault(c => c.Type == "TipoUsuario")?.Value;
                    // The TipoUsuario claim "0" means internal, "1" customer and "2" salesperson.
                    // Any other or missing value leaves all three flags false, so neither login
                    // branch below runs.
                    EnvironmentHelper.SoyInterno = TipoUsuario == "0" ? true : false;
                    EnvironmentHelper.SoyCliente = TipoUsuario == "1" ? true : false;
                    EnvironmentHelper.SoyVendedor = TipoUsuario == "2" ? true : false;
                    // An unknown alias is logged and stops the login before the alias is stored in
                    // the session and used to gather connection data.
                    if (!EnvironmentHelper.HayAlias(Alias))
                    {
                        Comunes.MyLogger.logger.Warning("Alias {mal_alias} inexistente", Alias);
                        return;
                    }
                    global::Wisej.Web.Application.Session.Alias = Alias;
                    // Replaces the default environment with one holding this alias's server, port,
                    // base, user and password, marked as not yet logged in. The Set calls below
                    // perform the actual login.
                    EnvironmentHelper.Ent = new SylaVel.Entorno(FuncionesComunes.EMotores.Sqlserver) { EntornoUnico = true, Server = EnvironmentHelper.GetServer(), Port = EnvironmentHelper.GetPort(), Base = EnvironmentHelper.GetBase(), User = EnvironmentHelper.GetUser(), Pass = EnvironmentHelper.GetPass(), Version = Wisej.Web.Application.ProductVersion, ArchLog = FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG", ModoServer = true, Logueado = false, Motor = FuncionesComunes.EMotores.Sqlserver };
                    // Server and Base are required. Port, user and password are not checked here.
                    if (string.IsNullOrEmpty(EnvironmentHelper.Ent.Server) || string.IsNullOrEmpty(EnvironmentHelper.Ent.Base))
                    {
                        Comunes.MyLogger.logger.Warning("Alias {mal_alias} con datos incompletos: {mal_server}:{mal_base}", global::Wisej.Web.Application.Session.Alias, EnvironmentHelper.Ent.Server, EnvironmentHelper.Ent.Base);
                        return;
                    }
                    else
                    {
                        try
                        {
                            // Customers and salespeople share one path. QueTipoSoy is set first,
                            // then SetCliente or SetVendedor is called with the user claim, a null
                            // second argument and true. The returned string is kept in the
                            // session, and only "OK" counts as success.
                            if (EnvironmentHelper.SoyCliente || EnvironmentHelper.SoyVendedor)
                            {
                                EnvironmentHelper.Ent.QueTipoSoy = EnvironmentHelper.SoyCliente ? FuncionesComunes.ETiposDeUsuarios.CLIENTE : FuncionesComunes.ETiposDeUsuarios.Vendedor;
                                global::Wisej.Web.Application.Session.LoginEstado = EnvironmentHelper.SoyCliente ? EnvironmentHelper.Ent.SetCliente(user, null, true) : EnvironmentHelper.Ent.SetVendedor(user, null, true);
                                if (global::Wisej.Web.Application.Session.LoginEstado == "OK")
                                {
                                    global::Wisej.Web.AlertBox.Show("Usuario autenticado: " + user);
                                    // A customer or salesperson with no use case code stays signed
                                    // in without a page change.
                                    if (!string.IsNullOrEmpty(usecasecode))
                                        ShowUseCase(usecasecode);
                                }
                                else
                                {
                                    global::Wisej.Web.AlertBox.Show("Usuario inválido o inexistente.");
                                    Comunes.MyLogger.logger.Warning("Usuario invalido: {mal_user}", user);
                                }
                            }
                            // Both branches are driven by one claim value, so at most one of them
                            // runs.
                            if (EnvironmentHelper.SoyInterno)
                            {
                                EnvironmentHelper.Ent.QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.INTERNO;
                                // The login is stored on the environment's user and then passed to
                                // SetUser from that same field.
                                EnvironmentHelper.Ent.Usuario.LOGIN_ = user;
                                EnvironmentHelper.Ent.Usuario.URL_ = null;
                                global::Wisej.Web.Application.Session.LoginEstado = EnvironmentHelper.Ent.SetUser(EnvironmentHelper.Ent.Usuario.LOGIN_, null, true);
                                if (global::Wisej.Web.Application.Session.LoginEstado == "OK")
                                {
                                    // This is called even when usecasecode is empty; the page then
                                    // changes only if Validar accepts that code.
                                    ShowUseCase(usecasecode);
                                }
                                else
                                {
                                    global::Wisej.Web.AlertBox.Show("Usuario inválido o inexistente.");
                                    Comunes.MyLogger.logger.Warning("Usuario invalido: {mal_user}", user);
                                }
                            }
                        }
                        catch (Exception ex)
                        {
                            // Any exception from the login calls or from showing the use case is
                            // logged and swallowed, so the current main page stays as it is.
                            Comunes.MyLogger.logger.Error(ex, "Error al ingresar por token");
                        }
                    }
                }
                else
                {
                    global::Wisej.Web.AlertBox.Show("Token inválido o expirado.");
                    return;
                }
            }
            else
            {
                // This is reached when the hash has no token pair, e.g. a hash holding only
                // "usecase:U1".
                global::Wisej.Web.AlertBox.Show("No se proporcionó un token válido.");
                return;
            }

        }

        /// <summary>
        /// Muestra el caso de uso en base a su código.
        /// </summary>
        /// <param name="codigo"></param>
        static void ShowUseCase(string codigo)
        {
            // The use case is checked by code against the current environment. After Validar,
            // FORMUL_ gives the panel class name and PARAME_ its parameters. If Validar fails,
            // nothing is shown.
            USECASE usecase = new USECASE(EnvironmentHelper.Ent) { CODIGO_ = codigo };
            if (usecase.Validar())
            {
                BasePanel panel = GetPanel(usecase.FORMUL_, usecase.CODIGO_);
                // UseCase and Parametros are set before Iniciar, on reused panels too, so Iniciar
                // sees this use case's values.
                panel.UseCase = usecase.CODIGO_;
                panel.Parametros = usecase.PARAME_;
                panel.Dock = Wisej.Web.DockStyle.Fill;
                // Each call builds a new page, and the panel fills it. Iniciar runs only after the
                // panel has its parent.
                BasePage page = new BasePage();
                panel.Parent = page;
                panel.Iniciar();
                Wisej.Web.Application.MainPage = page;
            }
        }
        /// <summary>
        /// Obtiene un panel por su nombre y lo agrega a la colección de paneles abiertos.
        /// </summary>
        /// <param name="Nombre"></param>
        /// <param name="usecase"></param>
        /// <returns></returns>
        static BasePanel GetPanel(string Nombre, string usecase)
        {
            // An open panel is reused only when both the class name and the use case match, so one
            // panel class can be open once per use case.
            BasePanel Panel = EnvironmentHelper.OpenPanels.FirstOrDefault(x => x.Name == Nombre && x.UseCase == usecase);
            if (Panel == null)
            {
                // Resolves the type "B2B.Panels." plus the name, e.g. "Clientes" gives
                // B2B.Panels.Clientes. An unknown name makes Type.GetType return null and
                // CreateInstance throw, which the catch in ProcesarHash logs.
                Panel = (BasePanel)Activator.CreateInstance(Type.GetType("B2B.Panels." + Nombre));
                Panel.UseCase = usecase;
                EnvironmentHelper.OpenPanels.Add(Panel);
            }
            return Panel;
        }
        /// <summary>
        /// Valida un token JWT y devuelve los claims del principal.
        /// </summary>
        /// <param name="token"></param>
        /// <returns></returns>
        static ClaimsPrincipal ValidateToken(string token)
        {
            try
            {
                var tokenHandler = new JwtSecurityTokenHandler();
                // The signing key is the UTF-8 bytes of EnvironmentHelper.Llave(). Only the
                // signature and lifetime are checked, not the issuer or audience.
                var key = Encoding.UTF8.GetBytes(EnvironmentHelper.Llave());

                // A zero ClockSkew rejects a token as soon as its expiry time passes, instead of
                // after the library's default five-minute tolerance.
                var tokenValidationParameters = new TokenValidationParameters
                {
                    ValidateIssuerSigningKey = true,
                    IssuerSigningKey = new SymmetricSecurityKey(key),
                    ValidateIssuer = false,
                    ValidateAudience = false,
                    ValidateLifetime = true,
                    ClockSkew = TimeSpan.Zero
                };

                // Returns the principal built from the token's claims; the validated token itself
                // is discarded.
                return tokenHandler.ValidateToken(token, tokenValidationParameters, out SecurityToken validatedToken);
            }
            catch (Exception)
            {
                // Every error, whether a malformed token, a wrong signature or an expired token,
                // reaches the caller as null.
                return null; 
            }
        }


        /// <summary>
        /// Obtiene una página por su nombre.
        /// </summary>
        /// <param name="Nombre"></param>
        /// <returns></returns>
        public static BasePage GetPage(string Nombre)
        {
            BasePage Page = null;
            // An open page with the same Name is reused and re-run through Iniciar. A newly
            // created page is not started here.
            foreach (BasePage pag in global::Wisej.Web.Application.OpenPages)
            {
                if (pag.Name == Nombre)
                {
                    Page = pag;
                    Page.Iniciar();
                    break;
                }
            }
            if (Page == null)
            {
                // Creates "B2B." plus the name by reflection, e.g. "LoginPage" gives
                // B2B.LoginPage.
                Page = (BasePage)Activator.CreateInstance(Type.GetType("B2B." + Nombre));
            }
            return Page;
        }
    }
}
