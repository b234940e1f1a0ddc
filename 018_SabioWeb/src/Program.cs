using BE_Cuentas;
using BE_Stock;
using Blazored.LocalStorage;
using Comunes;
using Comunes.Models;
using Microsoft.AspNetCore.Authentication.Cookies;
using Microsoft.FluentUI.AspNetCore.Components;
using Quartz;
using SabioWeb.Components;
using SabioWeb.Services;
using SabioWeb.Services.Quartz;
using SabioWeb.Shared.Services;
using SylaVel;

var builder = WebApplication.CreateBuilder(args);
// Dapper fills the models of 010 (Marca, Rubro, TipoProducto...) from the NAME_ columns.
Dapper.DefaultTypeMap.MatchNamesWithUnderscores = true;
// Serves the packages' and the framework's files (_content, _framework) from a build as well.
builder.WebHost.UseStaticWebAssets();

// The site reads and rewrites its settings in PUBLIC_PATH (AppSettingsService); the file shipped
// beside the program is its first copy.
var settingsFile = Path.Combine(FuncionesComunes.PUBLIC_PATH, "appsettings.json");
if (!File.Exists(settingsFile))
    File.Copy(Path.Combine(builder.Environment.ContentRootPath, "appsettings.json"), settingsFile);
builder.Configuration.AddJsonFile(settingsFile, optional: false, reloadOnChange: true);

builder.Services.AddRazorComponents().AddInteractiveServerComponents();
builder.Services.AddFluentUIComponents();
builder.Services.AddBlazoredLocalStorage();
builder.Services.AddCascadingAuthenticationState();
builder.Services.AddAuthentication(CookieAuthenticationDefaults.AuthenticationScheme)
    .AddCookie(options =>
    {
        options.LoginPath = "/login";
        options.AccessDeniedPath = "/access-denied";
    });
builder.Services.AddAuthorization();
builder.Services.AddMemoryCache();
builder.Services.AddHttpClient<ISabioAPIService, SabioAPIService>();
builder.Services.Configure<AppSettings>(builder.Configuration);

// Login leaves the credentials in UserStateService and the next request (/authenticationprocessor)
// reads them, and the report viewer page reads what the order page printed: these live for the
// whole program.
builder.Services.AddSingleton<IAppSettingsService, AppSettingsService>();
builder.Services.AddSingleton<IconService>();
builder.Services.AddSingleton<UserStateService>();
builder.Services.AddSingleton<ICacheService, CacheService>();
builder.Services.AddSingleton<EntornoFactoryService>();
builder.Services.AddSingleton<IImpresionService, ImpresionService>();
builder.Services.AddScoped<IPedidosWebService, PedidosWebService>();
builder.Services.AddScoped<ITiposProductosService, TiposProductosService>();
builder.Services.AddScoped<IRubrosService, RubrosService>();
builder.Services.AddScoped<IMarcasService, MarcasService>();
builder.Services.AddScoped<ICuentaService, CuentaService>();
builder.Services.AddScoped<UsuariosService>();
builder.Services.AddScoped(sp => sp.GetRequiredService<EntornoFactoryService>().GetNuevoEntorno());
builder.Services.AddScoped<BECuentas>();
builder.Services.AddScoped<BEStock>();

builder.Services.AddQuartz();
builder.Services.AddSingleton<IJobSchedulerService, JobSchedulerService>();
builder.Services.AddHostedService<JobInitializerService>();

var app = builder.Build();

app.MapStaticAssets();
app.UseAuthentication();
app.UseAuthorization();
app.UseAntiforgery();
app.MapRazorComponents<SabioWeb.Components.App>()
    .AddInteractiveServerRenderMode()
    .AddAdditionalAssemblies(typeof(SabioWeb.Shared._Imports).Assembly);

app.Run();
