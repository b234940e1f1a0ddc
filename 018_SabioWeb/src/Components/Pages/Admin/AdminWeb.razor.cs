/*
 * Lets administrators maintain the company database connection entries stored in the application
 * settings, keyed by a generated identifier. The dictionary is loaded once on initialization.
 * Every add, update or remove writes the whole dictionary back through SaveAppSettings.
 * ProbarEmpresa copies one entry's connection data into a fresh environment object, tries to
 * connect, and reports the result in a dialog.
 */
using Comunes;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using System.Collections.Generic;
using Comunes.Models;
using SabioWeb.Shared.Components;
using static Comunes.FuncionesComunes;

namespace SabioWeb.Components.Pages.Admin
{
    [Authorize(Roles = "Administrator,AdminWeb")]
    public partial class AdminWeb
    {
    }

    public partial class Empresas
    {
        /// <summary>
        /// Null until OnInitializedAsync runs; the other methods dereference it without checking,
        /// so they rely on initialization having happened first.
        /// </summary>
        private Dictionary<string, Empresa>? empresas;

        [Inject] private IDialogService DialogService { get; set; }

        protected override async Task OnInitializedAsync()
        {
            empresas = AppSettingsService.GetAppSettings().Settings.Empresas;
            // Settings without a company section yield null here; an empty dictionary lets Count
            // and ContainsKey work from the start.
            if (empresas == null)
            {
                empresas = new Dictionary<string, Empresa>();
            }
        }

        private void AddEmpresa()
        {
            // Starts at Count + 1 and counts upward past taken keys, so gaps left by removals
            // don't cause collisions: with "empresa1" and "empresa3" present, "empresa3" is taken,
            // so the new key is "empresa4".
            var newKey = $"empresa{empresas.Count + 1}";
            int next = empresas.Count + 1;
            while (empresas.ContainsKey(newKey))
            {
                next++;
                newKey = $"empresa{next}";
            }

            empresas[newKey] = new Empresa { Nombre = "Nueva Empresa", Server = "localhost", Database = "default_db", Port = "3050", User = "SYSDBA", Pass = "CHANGE_ME" };

            SaveAppSettings();
        }

        private void UpdateEmpresa(string key, Empresa updatedEmpresa)
        {
            if (empresas.ContainsKey(key))
            {
                // RemoveEmpresa saves on its own, so one update writes the settings twice, and the
                // first write holds the dictionary without this key.
                RemoveEmpresa(key);

                // The entry is re-added under the same key, so a card's key stays the same after
                // update and other entries are left untouched.
                empresas[key] = updatedEmpresa;

                SaveAppSettings();
            }
        }

        private void RemoveEmpresa(string key)
        {
            empresas.Remove(key);
            SaveAppSettings();
        }

        private async Task ProbarEmpresa(string key)
        {
            // An unknown key does nothing and shows no dialog.
            if (empresas.ContainsKey(key))
            {
                using SylaVel.Entorno Ent = EntornoFactoryService.GetNuevoEntorno(key);

                if (Ent != null)
                {
                    Ent.EntornoUnico = true;
                    Ent.Server = empresas[key].Server;
                    Ent.Port = NNInt32(empresas[key].Port);
                    Ent.Base = empresas[key].Database;
                    Ent.User = empresas[key].User;
                    Ent.Pass = empresas[key].Pass;
                    Ent.Version = "1.0.0.1";
                    Ent.ArchLog = LOCAL_PATH + "MELVAZA.LOG";
                    Ent.ModoServer = true;
                    Ent.Logueado = false;
                    Ent.Motor = EMotores.FireBird;
                    Ent.QueTipoSoy = ETiposDeUsuarios.Usuario;

                    if (Ent.Probar(Ent.Server, Ent.Base, Ent.User, Ent.Pass, Ent.Port))
                    {
                        // Awaiting Result holds the method until the user closes the dialog, so
                        // Ent, disposed at the end of the using scope, lives until then.
                        _ = await (await DialogService.ShowSuccessAsync("Conexión exitosa.")).Result;
                    }
                    else
                    {
                        _ = await (await DialogService.ShowErrorAsync("No se pudo conectar a la base de datos.")).Result;
                    }
                }
                else
                {
                    await DialogService.ShowErrorAsync("No se pudo establecer la conexión con la base de datos.");
                }
            }
        }

        private void SaveAppSettings()
        {
            // The current settings are fetched fresh, so only the company section is replaced and
            // every other section is saved as the service returns it.
            AppSettings appSettings = AppSettingsService.GetAppSettings();

            appSettings.Settings.Empresas = empresas;

            AppSettingsService.SaveAppSettings(appSettings);
        }

        private Dictionary<string, Dictionary<string, string>> GetDataSources()
        {
            // Always returns a new empty dictionary.
            return new Dictionary<string, Dictionary<string, string>>();
        }
    }
}
