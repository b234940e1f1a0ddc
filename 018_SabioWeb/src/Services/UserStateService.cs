/*
 * Holds per-user state. SetUserState clears the User fields and refills them from the
 * authentication state's claims. GetEntorno then uses the user's alias and login type to fill an
 * Entorno with that company's connection settings. GetEntorno therefore depends on SetUserState
 * having run for an authenticated user whose alias appears in the Empresas settings. The entry
 * assembly's version is read once, at construction.
 */
using SylaVel;
using Comunes;
using Comunes.Models;
using Microsoft.AspNetCore.Components.Authorization;
using SabioWeb.Shared.Services;
using System.Security.Claims;

namespace SabioWeb.Services {

    /* This service is used to store the login status among other things */
    public class UserStateService {

        public bool AdminOK { get; set; }
        public UserState User { get; set; } = new UserState();
        public UserState AuthUser { get; set; } = new UserState();
        public string? Version { get; set; } 

        private AuthenticationState? Context { get; set; }

        private IAppSettingsService AppSettingsService { get; set; }

        public UserStateService(IAppSettingsService settingsService) {
            AppSettingsService = settingsService;
            Version = System.Reflection.Assembly.GetEntryAssembly().GetName().Version.ToString();
        }

        /// <summary>
        /// Receives the task unawaited, so the reset below happens first. Anyone reading User
        /// during the await sees a blank, unauthenticated user.
        /// </summary>
        public async Task SetUserState(Task<AuthenticationState> authenticationState) {

            // Blank the user state info
            User.Name = string.Empty;
            User.Alias = string.Empty;
            User.LoginType=string.Empty;
            User.IsAuthenticated = false;
            User.FullName = string.Empty;
            User.Email = string.Empty;
            User.IsAdministrator = false;

            // Try and get the info from the service again
            Context = await authenticationState;
            // Comparing with true treats a null context, user or identity as not authenticated,
            // which leaves the blank values set above.
            if (Context?.User?.Identity?.IsAuthenticated == true) {
                User.IsAuthenticated = true;
                ClaimsPrincipal? UserInfo = Context.User;
                User.Name = UserInfo.Identity?.Name!;
                // Admin status comes only from membership in the "Administrator" role.
                User.IsAdministrator = UserInfo.IsInRole("Administrator");
                // A missing claim yields null rather than an empty string, so after an
                // authenticated refresh Alias, LoginType, FullName and Email can be null.
                User.Alias = UserInfo.Claims.FirstOrDefault(c => c.Type == "Alias")?.Value;
                User.LoginType = UserInfo.Claims.FirstOrDefault(c => c.Type == "LoginType")?.Value;
                User.FullName = UserInfo.Claims.FirstOrDefault(c => c.Type == "FullName")?.Value;
                User.Email = UserInfo.Claims.FirstOrDefault(c => c.Type == "Email")?.Value;
            }
        }

        /// <summary>
        /// Fills in and returns the same instance it receives. Every connection field comes from
        /// the Empresas entry keyed by User.Alias, with the settings fetched again for each field.
        /// </summary>
        public Entorno GetEntorno(Entorno Ent) {
            Ent.EntornoUnico = true;
            Ent.Server = AppSettingsService.GetAppSettings().Settings.Empresas[User.Alias].Server;
            Ent.Port = FuncionesComunes.NNInt32(AppSettingsService.GetAppSettings().Settings.Empresas[User.Alias].Port);
            Ent.Base = AppSettingsService.GetAppSettings().Settings.Empresas[User.Alias].Database;
            Ent.User = AppSettingsService.GetAppSettings().Settings.Empresas[User.Alias].User;
            Ent.Pass = AppSettingsService.GetAppSettings().Settings.Empresas[User.Alias].Pass;
            Ent.Version = "1.0.0.1";
            Ent.ArchLog = FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG";
            Ent.ModoServer = true;
            Ent.Logueado = false;
            Ent.Motor = FuncionesComunes.EMotores.SqlServer;
            // Starts at the enum default and is overridden only for the exact login types
            // "Cliente" and "Vendedor". Any other value, null included, keeps the default.
            Ent.QueTipoSoy = default(FuncionesComunes.ETiposDeUsuarios);
            if (User.LoginType == "Cliente") {
                Ent.QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.Cliente;
            } else if (User.LoginType == "Vendedor") {
                Ent.QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.Vendedor;
            }
            return Ent;
        }
    }
}
