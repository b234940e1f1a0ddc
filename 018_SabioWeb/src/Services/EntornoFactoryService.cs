/*
 * Turns a company alias into live connections and builds the navigation menu for the signed-in
 * user. GetNuevoEntorno and GetDBContext both read the company's server, port, database and
 * credentials from the app settings, using the user's alias when none is given, and return null if
 * anything throws. GetMenuAsync fetches the branch tree and the node list through the cache, which
 * loads them on a miss by opening a fresh Entorno. It stores both lists in the Arbol and Nodos
 * fields and then walks down from the branches under "Gestion". GetRamasYNodosHijos and EstaOK
 * read those fields, so they only see data after GetMenuAsync has filled them.
 */
#nullable enable

using SylaVel;
using Comunes;
using Comunes.Models.Menu;
using DBContext;
using FirebirdSql.EntityFrameworkCore.Firebird.Extensions;
using Microsoft.EntityFrameworkCore;
using Org.BouncyCastle.Asn1.X500;
using SabioWeb.Shared.Services;
using System.Data;
using static Comunes.FuncionesComunes;
using Nodo = Comunes.Models.Menu.Nodo;
using Rama = Comunes.Models.Menu.Rama;

namespace SabioWeb.Services
{
    public class EntornoFactoryService
    {
        private readonly UserStateService UserStateService;
        private readonly IAppSettingsService AppSettingsService;
        private readonly ICacheService CacheService;
        /// <summary>
        /// Filled by GetMenuAsync and read by GetRamasYNodosHijos and EstaOK; both lists start
        /// empty, so those helpers find no branches or nodes until a menu has been built.
        /// </summary>
        private List<Rama> Arbol = new List<Rama>();
        private List<Nodo> Nodos = new List<Nodo>();
        public EntornoFactoryService(UserStateService userState, IAppSettingsService settingsService, ICacheService cacheService)
        {
            UserStateService = userState;
            this.AppSettingsService = settingsService;
            CacheService = cacheService;
        }
        /// <summary>
        /// Returns a connection object already typed by the user's role; any exception while
        /// reading the settings or building it is swallowed and null is returned instead.
        /// </summary>
        public Entorno GetNuevoEntorno(string Alias = "")
        {
            try
            {
                // An empty or null alias falls back to User.Alias, and to AuthUser.Alias when that
                // is empty too; GetDBContext resolves the alias the same way.
                if (string.IsNullOrEmpty(Alias))
                {
                    Alias = !String.IsNullOrEmpty(UserStateService.User.Alias) ? UserStateService.User.Alias : UserStateService.AuthUser.Alias;
                }
                // Pooling is kept between 2 and 60 connections and a ConnectionLifeTime of 0 is
                // passed as given; the settings entry for the alias is looked up again for each
                // property.
                Entorno EN = new(Comunes.FuncionesComunes.EMotores.NONE)
                {
                    EntornoUnico = true,
                    Server = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Server,
                    Port = Comunes.FuncionesComunes.NNInt32(AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Port),
                    Base = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Database,
                    User = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].User,
                    Pass = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Pass,
                    Version = UserStateService.Version,
                    ArchLog = FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG",
                    ModoServer = true,
                    Logueado = false,
                    ConPool = true,
                    MaxPoolSize = 60,
                    MinPoolSize = 2,
                    ConnectionLifeTime = 0,
                    Motor = FuncionesComunes.EMotores.NONE
                };
                // The role comes from User.LoginType, or AuthUser.LoginType when that is empty,
                // and is compared with ==, which is ordinal and case-sensitive. "Cliente" gets the
                // client identity, "Vendedor" only the type, and anything else, such as "cliente"
                // or an empty string, ends in the Usuario branch.
                if ((!string.IsNullOrEmpty(UserStateService.User.LoginType) ? UserStateService.User.LoginType : UserStateService.AuthUser.LoginType) == "Cliente")
                {
                    EN.QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.Cliente;
                    EN.SetCliente(UserStateService.User.Name, "", true);
                }
                else if ((!string.IsNullOrEmpty(UserStateService.User.LoginType) ? UserStateService.User.LoginType : UserStateService.AuthUser.LoginType) == "Vendedor")
                {
                    EN.QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.Vendedor;
                }
                else
                {
                    EN.QueTipoSoy = FuncionesComunes.ETiposDeUsuarios.Usuario;
                    EN.SetUser(UserStateService.User.Name, "", true);
                }
                return EN;
            }
            catch (Exception)
            {
                return null;
            }
        }

        /// <summary>
        /// Builds an EF Core Firebird context from the same settings as GetNuevoEntorno; the caller
        /// owns it and must dispose it, and null comes back if anything throws.
        /// </summary>
        public dbContext GetDBContext(string Alias = "")
        {
            try
            {
                if (string.IsNullOrEmpty(Alias))
                {
                    Alias = !String.IsNullOrEmpty(UserStateService.User.Alias) ? UserStateService.User.Alias : UserStateService.AuthUser.Alias;
                }
                var server = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Server;
                var port = FuncionesComunes.NNInt32(AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Port);
                var database = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Database;
                var user = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].User;
                var password = AppSettingsService.GetAppSettings().Settings.Empresas[Alias].Pass; ;

                // Only the port is converted, through NNInt32, before it is inserted; the other
                // setting values go into the string unchanged.
                var connectionString = $"database={database};data source={server};user={user};password={password};port={port};";

                var optionsBuilder = new DbContextOptionsBuilder<dbContext>();
                // NoTracking returns detached entities, so reads don't fill the change tracker and
                // edits to those entities are not written by SaveChanges.
                optionsBuilder.UseFirebird(connectionString).UseQueryTrackingBehavior(QueryTrackingBehavior.NoTracking);

                return new dbContext(optionsBuilder.Options);
            }
            catch (Exception)
            {
                return null;
            }
        }
        public async Task<List<Rama>> GetArbolAsync()
        {
            // Cached per user name for up to one hour, with a 30-minute sliding window; the key
            // omits the alias, so one user name sees the same tree across companies until it
            // expires. An empty tree, which is what a failed load gives, is not kept.
            var arbol = await CacheService.GetOrCreateAsync("Arbol_" + UserStateService.User.Name, LoadArbolAsync, TimeSpan.FromHours(1), TimeSpan.FromMinutes(30));
            if (arbol.Count == 0) await CacheService.RemoveAsync("Arbol_" + UserStateService.User.Name);
            return arbol;
        }
        /// <summary>
        /// Cache loader that opens an Entorno for the current alias and disposes it after the read.
        /// Any exception, including the one raised when GetNuevoEntorno returned null, gives an
        /// empty list, which GetArbolAsync then evicts so the next call retries.
        /// </summary>
        private async Task<List<Rama>> LoadArbolAsync()
        {
            try
            {
                using (Entorno Ent = GetNuevoEntorno())
                {
                    var ArbolTemp = await Ent.GetArbolAsync();
                    // ToList runs inside the using block, while the Entorno is still open.
                    return ArbolTemp.ToList();

                }
            }
            catch (Exception)
            {
                return new List<Rama>();
            }
        }
        /// <summary>
        /// Same caching policy as GetArbolAsync under "Nodos_" plus the user name: kept up to an
        /// hour with a 30-minute sliding window, and an empty list is removed so a failed load is
        /// retried.
        /// </summary>
        public async Task<List<Nodo>> GetNodosAsync()
        {
            var nodos = await CacheService.GetOrCreateAsync("Nodos_" + UserStateService.User.Name, LoadNodosAsync, TimeSpan.FromHours(1), TimeSpan.FromMinutes(30));
            if (nodos.Count == 0) await CacheService.RemoveAsync("Nodos_" + UserStateService.User.Name);
            return nodos;
        }
        /// <summary>
        /// Mirror of LoadArbolAsync for nodes: a fresh Entorno per load and an empty list on any
        /// exception.
        /// </summary>
        private async Task<List<Nodo>> LoadNodosAsync()
        {
            try
            {
                using (Entorno Ent = GetNuevoEntorno())
                {
                    var NodosTemp = await Ent.GetNodosAsync();
                    return NodosTemp.ToList();
                }
            }
            catch (Exception)
            {
                return new List<Nodo>();
            }
        }

        /// <summary>
        /// Top level of the menu: one item per visible branch whose parent is "Gestion", with its
        /// label upper-cased and an href of submenu/&lt;code&gt;. A branch appears only if its
        /// recursive children are not empty, so the result is empty whenever either cached list is
        /// empty.
        /// </summary>
        public async Task<List<MenuItem>> GetMenuAsync()
        {
            Arbol = await GetArbolAsync();
            Nodos = await GetNodosAsync();
            var menuItems = new List<MenuItem>();
            if (Arbol is not null && Nodos is not null)
            {
                if (Arbol.Count > 0 && Nodos.Count > 0)
                {
                    foreach (var rama in Arbol.Where(a => a.Padre == "Gestion" && a.Label != "/" && EstaOK(a)))
                    {
                        List<MenuItem> hijos = GetRamasYNodosHijos(rama);
                        if (hijos.Count > 0)
                        {
                            menuItems.Add(new MenuItem
                            {
                                Codigo = rama.Codigo,
                                Texto = rama.Label.ToUpper(),
                                EsNodo = false,
                                Href = $"submenu/{rama.Codigo}",
                                Hijos = hijos,
                            });
                        }
                    }
                }
            }
            // When only one top-level branch remains, its children replace it, and the check runs
            // once more, so at most two single-branch levels collapse. Example: Gestion → Ventas →
            // Pedidos holding three use cases yields those three use cases directly; a third lone
            // level would stay.
            if(menuItems.Count == 1 && !menuItems[0].EsNodo)
            {
                menuItems = menuItems[0].Hijos;
            }
            if (menuItems.Count == 1 && !menuItems[0].EsNodo)
            {
                menuItems = menuItems[0].Hijos;
            }
            return menuItems;
        }
        /// <summary>
        /// Builds one branch's children recursively: first sub-branches in Arbol order, each kept
        /// only if its own recursion yields items, then the branch's nodes sorted by Label. Nodes
        /// are filtered here only by EsNodo and a non-empty Formul; Oculta and Permis are checked
        /// only in EstaOK, when deciding whether the parent branch is shown.
        /// </summary>
        private List<MenuItem> GetRamasYNodosHijos(Rama RamaPadre)
        {
            var menuItems = new List<MenuItem>();
            foreach (var Hijo in Arbol.Where(a => a.Padre == RamaPadre.Codigo && EstaOK(a)))
            {
                List<MenuItem> nietos = GetRamasYNodosHijos(Hijo);
                if (nietos.Count > 0)
                {
                    menuItems.Add(new MenuItem
                    {
                        Codigo = Hijo.Codigo,
                        Texto = FuncionesComunes.CapitalizeInitials(Hijo.Label),
                        EsNodo = false,
                        Href = $"submenu/{Hijo.Codigo}",
                        Hijos = nietos,
                    });
                }
            }
            foreach (var Hijo in Nodos.Where(n => n.CodRam == RamaPadre.Codigo && n.EsNodo && string.IsNullOrEmpty(n.Formul) == false).OrderBy(o => o.Label))
            {
                menuItems.Add(new MenuItem
                {
                    Codigo = Hijo.Codigo,
                    Texto = Hijo.Label,
                    EsNodo = true,
                    Href = $"usecase/{Hijo.Codigo}",
                    Nodo = Hijo
                });
            }
            return menuItems;
        }
        /// <summary>
        /// A branch passes when it is not hidden and either has at least one child branch in Arbol,
        /// whatever that child's own state, or owns a node with EsNodo set, Oculta clear and Permis
        /// equal to 1. Example: a visible branch with no sub-branches whose only node has Permis 0
        /// is rejected.
        /// </summary>
        private bool EstaOK(Rama rama)
        {
            if (rama.Oculta)
                return false;
            if (Arbol.Any(r => r.Padre == rama.Codigo))
                return true;
            if (Nodos.Any(n => n.CodRam == rama.Codigo && n.EsNodo && !n.Oculta && n.Permis == 1))
                return true;
            return false;
        }
    }
}
