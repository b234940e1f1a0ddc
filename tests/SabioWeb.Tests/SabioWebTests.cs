/*
 * Tests SabioWeb services and Blazor pages without a running site. Ajustes serves an in-memory
 * settings object holding the demo company. Each page gets its non-public injected service
 * properties set by reflection, and its lifecycle and handler methods are then invoked the same
 * way. The scheduler tests build Quartz's StdSchedulerFactory, whose default scheduler they share.
 */
using System;
using System.Linq;
using System.Threading.Tasks;
using Comunes.Models;
using Microsoft.Extensions.Caching.Memory;
using Microsoft.Extensions.Logging.Abstractions;
using Quartz.Impl;
using SabioWeb.Services;
using SabioWeb.Services.Quartz;
using SabioWeb.Shared.Services;
using Xunit;

namespace SabioWeb.Tests
{
    public class SabioWebTests
    {
        /// <summary>The settings of the site, as its shipped appsettings.json has them.</summary>
        private class Ajustes : IAppSettingsService
        {
            /// <summary>
            /// GetAppSettings always returns this one instance and SaveAppSettings keeps nothing,
            /// so the test reads back whatever changes a page makes to the returned object.
            /// </summary>
            private readonly AppSettings ajustes = new AppSettings();

            public Ajustes()
            {
                // FIREBIRD_DATABASE, when set, overrides the path of the demo database.
                ajustes.Settings.Empresas["demo"] = new Empresa
                {
                    Nombre = "Empresa Demo", Server = "127.0.0.1", Port = "3050",
                    Database = Environment.GetEnvironmentVariable("FIREBIRD_DATABASE") ?? "/var/lib/firebird/3.0/data/demo.fdb",
                    User = "SYSDBA", Pass = "masterkey"
                };
            }

            public AppSettings GetAppSettings() => ajustes;
            public void SaveAppSettings(AppSettings appSettings) { }
        }

        [Fact]
        public async Task ElMenuDelInicio_SaleDelArbolYLosCasosDeUsoDelSeed()
        {
            var ajustes = new Ajustes();
            var usuario = new UserStateService(ajustes);
            usuario.User.Alias = "demo";
            usuario.User.Name = "admin";
            // The factory opens sessions from the user's alias and name and the demo settings;
            // each test gets a fresh in-memory cache.
            var fabrica = new EntornoFactoryService(usuario, ajustes, new CacheService(new MemoryCache(new MemoryCacheOptions())));

            var menu = await fabrica.GetMenuAsync();

            // Single also asserts that there is exactly one top-level WEB entry.
            var web = menu.Single(m => m.Codigo == "WEB");
            Assert.Equal("submenu/WEB", web.Href);
            var catalogo = web.Hijos.Single(h => h.Codigo == "WEBCATALOG");
            Assert.True(catalogo.EsNodo);
            Assert.Equal("usecase/WEBCATALOG", catalogo.Href);
            Assert.Equal("Catalogo", catalogo.Nodo.Formul);
        }

        [Fact]
        public async Task UnMenuQueNoSePudoLeer_NoQuedaGuardado()
        {
            var ajustes = new Ajustes();
            var usuario = new UserStateService(ajustes);
            usuario.User.Name = "admin";
            var fabrica = new EntornoFactoryService(usuario, ajustes, new CacheService(new MemoryCache(new MemoryCacheOptions())));

            // No company yet, so no session: the tree and the nodes cannot be read.
            Assert.Empty(await fabrica.GetMenuAsync());

            usuario.User.Alias = "demo";
            // The same factory and cache are reused, so getting the full menu here shows that the
            // earlier empty result was not kept.
            Assert.Contains(await fabrica.GetMenuAsync(), m => m.Codigo == "WEB");
        }

        /// <summary>The back-end service, accepting the credentials it is given.</summary>
        private class ApiQueAcepta : ISabioAPIService
        {
            /// <summary>
            /// Accepts every pair of credentials and answers with a fixed token.
            /// </summary>
            public Task<AuthenticationResult> AuthenticateAsync(string nombre, string clave, string alias, int tipousuario) =>
                Task.FromResult(new AuthenticationResult { Success = true, Token = "token" });
        }

        [Fact]
        public async Task UnVendedorAceptadoPorLaApi_PasaLaValidacionDelUsuario()
        {
            var ajustes = new Ajustes();
            var usuario = new UserStateService(ajustes);
            usuario.AuthUser.Alias = "demo";
            usuario.AuthUser.LoginType = "Vendedor";
            usuario.AuthUser.Name = "vendedor@demo.local";
            usuario.AuthUser.Password = "clave";
            // The page is built directly, so its injected properties are set by reflection with
            // the NonPublic and Instance flags.
            var pagina = new SabioWeb.Components.Pages.Account.AuthenticationProcessor();
            var tipo = pagina.GetType();
            const System.Reflection.BindingFlags privado = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
            tipo.GetProperty("SabioAPIService", privado).SetValue(pagina, new ApiQueAcepta());
            tipo.GetProperty("UserStateService", privado).SetValue(pagina, usuario);
            tipo.GetProperty("AppSettingsService", privado).SetValue(pagina, ajustes);
            // The factory gets the same user state and settings that the page sees.
            tipo.GetProperty("EntornoFactoryService", privado).SetValue(pagina, new EntornoFactoryService(usuario, ajustes, new CacheService(new MemoryCache(new MemoryCacheOptions()))));

            await pagina.Authenticate();

            // The seller passes the user check and reaches the sign-in, which needs the HTTP context.
            Assert.Equal("No se pudo obtener el contexto HTTP.", tipo.GetField("errorMessage", privado).GetValue(pagina));
        }

        [Fact]
        public async Task ActualizarUnaEmpresa_LaDejaBajoSuMismoAlias()
        {
            var ajustes = new Ajustes();
            var pagina = new SabioWeb.Components.Pages.Admin.Empresas();
            var tipo = pagina.GetType();
            const System.Reflection.BindingFlags privado = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
            tipo.GetProperty("AppSettingsService", privado).SetValue(pagina, ajustes);
            // OnInitializedAsync loads the company list from the settings service before any edit.
            await (Task)tipo.GetMethod("OnInitializedAsync", privado).Invoke(pagina, null);

            // The admin edits the demo company's card (its alias "demo" differs from its name) and clicks Actualizar.
            var demo = ajustes.GetAppSettings().Settings.Empresas["demo"];
            demo.Server = "localhost";
            // UpdateEmpresa is called with the alias as key and the edited company.
            tipo.GetMethod("UpdateEmpresa", privado).Invoke(pagina, new object[] { "demo", demo });

            var empresas = ajustes.GetAppSettings().Settings.Empresas;
            // A single key, "demo", means the update did not file the company under its name
            // "Empresa Demo".
            Assert.Equal(new[] { "demo" }, empresas.Keys);
            Assert.Equal("localhost", empresas["demo"].Server);
        }

        [Fact]
        public async Task EliminarUnServicio_LoSacaDelPlanificador()
        {
            var ajustes = new Ajustes();
            // Quartz cron fields begin with seconds, so "0 0 * * * ?" fires at the top of every
            // hour.
            ajustes.GetAppSettings().Settings.Servicios = new() { ["job7"] = new Servicio { Nombre = "job7", CRON = "0 0 * * * ?" } };
            var planificador = new JobSchedulerService(new StdSchedulerFactory(), NullLogger<JobSchedulerService>.Instance);
            // The job is registered in the scheduler first, so the removal has something to take
            // out.
            await planificador.AddOrUpdateJobAsync("job7", "0 0 * * * ?");
            var pagina = new SabioWeb.Components.Pages.Admin.Services();
            var tipo = pagina.GetType();
            const System.Reflection.BindingFlags privado = System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance;
            tipo.GetProperty("AppSettingsService", privado).SetValue(pagina, ajustes);
            tipo.GetProperty("JobSchedulerService", privado).SetValue(pagina, planificador);
            await (Task)tipo.GetMethod("OnInitializedAsync", privado).Invoke(pagina, null);

            // RemoveService may return a Task or nothing; the fallback to a completed task lets
            // both cases be awaited.
            await (tipo.GetMethod("RemoveService", privado).Invoke(pagina, new object[] { "job7" }) as Task ?? Task.CompletedTask);
            Assert.Empty(ajustes.GetAppSettings().Settings.Servicios);
            // A new factory returns the scheduler already registered under the default name in
            // Quartz's repository, so it sees the result of the service's removal.
            Assert.False(await (await new StdSchedulerFactory().GetScheduler()).CheckExists(new Quartz.JobKey("job7")));
        }

        [Fact]
        public async Task LaCabecera_SinAjustesDelSitio_TomaElColorPorDefecto()
        {
            // Settings starts null; the check below reads ColorPrimario through a Settings that
            // the header has filled in.
            var cabecera = new SabioWeb.Shared.Components.SabioCabecera { AppSettings = new AppSettings { Settings = null } };
            await (Task)cabecera.GetType().GetMethod("OnInitializedAsync", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(cabecera, null);
            Assert.Equal("#0078d4", cabecera.AppSettings.Settings.ColorPrimario);
        }

        [Fact]
        public async Task UnServicio_SeProgramaArrancaYSeDetiene()
        {
            var planificador = new JobSchedulerService(new StdSchedulerFactory(), NullLogger<JobSchedulerService>.Instance);

            await planificador.AddOrUpdateJobAsync("job1", "0 0 * * * ?");
            // A second add under the same name replaces the trigger, here moving it to minute 30;
            // adding does not start the scheduler.
            await planificador.AddOrUpdateJobAsync("job1", "0 30 * * * ?");
            Assert.False(await planificador.IsSchedulerRunningAsync());

            await planificador.StartSchedulerAsync();
            Assert.True(await planificador.IsSchedulerRunningAsync());

            await planificador.StopSchedulerAsync();
            Assert.False(await planificador.IsSchedulerRunningAsync());

            await planificador.StartSchedulerAsync();
            Assert.True(await planificador.IsSchedulerRunningAsync());
            // The job is removed so that the shared default scheduler holds no job for later
            // tests.
            await planificador.RemoveJobAsync("job1");
        }
    }
}
