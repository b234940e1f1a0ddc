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
            private readonly AppSettings ajustes = new AppSettings();

            public Ajustes()
            {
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
            var fabrica = new EntornoFactoryService(usuario, ajustes, new CacheService(new MemoryCache(new MemoryCacheOptions())));

            var menu = await fabrica.GetMenuAsync();

            var web = menu.Single(m => m.Codigo == "WEB");
            Assert.Equal("submenu/WEB", web.Href);
            var catalogo = web.Hijos.Single(h => h.Codigo == "WEBCATALOG");
            Assert.True(catalogo.EsNodo);
            Assert.Equal("usecase/WEBCATALOG", catalogo.Href);
            Assert.Equal("Catalogo", catalogo.Nodo.Formul);
        }

        [Fact]
        public async Task UnServicio_SeProgramaArrancaYSeDetiene()
        {
            var planificador = new JobSchedulerService(new StdSchedulerFactory(), NullLogger<JobSchedulerService>.Instance);

            await planificador.AddOrUpdateJobAsync("job1", "0 0 * * * ?");
            await planificador.AddOrUpdateJobAsync("job1", "0 30 * * * ?");
            Assert.False(await planificador.IsSchedulerRunningAsync());

            await planificador.StartSchedulerAsync();
            Assert.True(await planificador.IsSchedulerRunningAsync());

            await planificador.StopSchedulerAsync();
            Assert.False(await planificador.IsSchedulerRunningAsync());

            await planificador.StartSchedulerAsync();
            Assert.True(await planificador.IsSchedulerRunningAsync());
            await planificador.RemoveJobAsync("job1");
        }
    }
}
