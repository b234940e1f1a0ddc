/*
 * Handles the login form. On initialization, if exactly one company is configured, its key becomes
 * the alias and SinAlias is set. Authenticate checks the alias against the configured companies,
 * except for the literal "AdminWeb", which skips the check. On a bad alias it sets errorMessage
 * and stops. Otherwise it copies the form credentials into UserStateService.AuthUser and redirects
 * the HTTP response to /authenticationprocessor.
 */
using Comunes.Models.ViewModels;
using DBContext;
using Microsoft.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using System.Security.Claims;
using static Comunes.Models.Enums;

namespace SabioWeb.Components.Pages.Account
{
    public partial class Login
    {
        [CascadingParameter] public HttpContext HttpContext { get; set; }

        [Inject] private ILogger<Login> logger { get; set; }
        [Inject] private NavigationManager navigationManager { get; set; }
        [Inject] private IconService IconService { get; set; }
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject] private UserStateService UserStateService { get; set; }
        [Inject] private IAppSettingsService AppSettingsService { get; set; }

        [SupplyParameterFromForm]
        private LoginViewModel Model { get; set; } = new();

        protected override void OnInitialized()
        {
            // CONFIGURAR NOMBRE EMPRESAS
            var empresas = AppSettingsService.GetAppSettings().Settings?.Empresas;
            // This runs only when exactly one company is configured. For example, a single key "X"
            // sets Alias to "X" and SinAlias to true. With zero or several companies, the posted
            // alias is left as it is.
            if (empresas is not null && empresas.Count == 1)
            {
                Model.Alias = empresas.Keys.First();
                SinAlias = true;
            }

        }

        public async Task Authenticate()
        {
            logger.LogInformation("Iniciando autenticación para Alias: {Alias}, UserName: {UserName}", Model.Alias, Model.UserName);


            // Validación EMPRESA = AdminWeb
            if (Model.Alias != "AdminWeb")
            {
                // Validar Empresa
                if (AppSettingsService.GetAppSettings().Settings?.Empresas == null)
                {
                    errorMessage = "No hay Empresas definidas";
                    logger.LogWarning("No hay Empresas definidas");
                    return;
                }

                // Checking ContainsKey before indexing turns an unknown alias into null, which the
                // next block reports, instead of a lookup exception.
                var empresa =
                    AppSettingsService.GetAppSettings().Settings.Empresas.ContainsKey(Model.Alias) ?
                    AppSettingsService.GetAppSettings().Settings.Empresas[Model.Alias] : null;

                if (empresa == null)
                {
                    errorMessage = "Alias inválido";
                    logger.LogWarning("Alias inválido: {Alias}", Model.Alias);
                    return;
                }
            }

            // Validar Credenciales
            try
            {
                // The credentials go into the shared user state, not into the redirect URL.
                UserStateService.AuthUser.Alias = Model.Alias;
                UserStateService.AuthUser.LoginType = Model.LoginType;
                UserStateService.AuthUser.Name = Model.UserName;
                UserStateService.AuthUser.Password = Model.Password;


                // This needs the cascading HttpContext to be present, because the redirect is set
                // on the raw HTTP response.
                HttpContext.Response.Redirect("/authenticationprocessor");

            }
            catch (Exception e)
            {
                // A failure here is only logged. errorMessage is not set, so the user gets no
                // message.
                logger.LogError(e, "Error al enviar a autenticar");
            }
        }

        /// <summary>
        /// Only OnInitialized sets this to true.
        /// </summary>
        private bool SinAlias = false;
        private string errorMessage;
    }
}
