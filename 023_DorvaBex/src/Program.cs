/*
 * Builds the web host with Serilog console logging, JSON that keeps declared property names, and
 * an in-memory session. Each request gets its own Entorno and its own Firebird EF context, beside
 * the service classes and JWT bearer validation. The session, authentication and authorization
 * middleware run in that order, then each minimal controller maps its endpoints. The EF context
 * picks its database from the user's Alias claim, so it finds a company only after the
 * authentication middleware has set that user.
 */
using System.Text;
using DBContext;
using DorvaBex.Interfaces;
using DorvaBex.MinimalControllers;
using DorvaBex.Services;
using Microsoft.AspNetCore.Authentication.JwtBearer;
using Microsoft.EntityFrameworkCore;
using Microsoft.IdentityModel.Tokens;
using Serilog;

var builder = WebApplication.CreateBuilder(args);

// The static logger is set before UseSerilog, which takes it up, so host logging goes to this
// console sink.
Log.Logger = new LoggerConfiguration().WriteTo.Console().CreateLogger();
builder.Host.UseSerilog();

// The DTOs go out under their declared names (NOMBRE, CODIGO, NROPACK1), not camel-cased.
builder.Services.ConfigureHttpJsonOptions(options => options.SerializerOptions.PropertyNamingPolicy = null);
builder.Services.AddHttpContextAccessor();
builder.Services.AddDistributedMemoryCache();
builder.Services.AddSession();

// One environment and one EF context a request; the context opens the database of the company
// whose alias the token carries.
builder.Services.AddScoped(_ => new SylaVel.Entorno());
builder.Services.AddDbContext<dbContext>((sp, options) =>
{
    // With no token or no Alias claim, alias is null and the section path ends at the colon, so
    // every value is null and the connection string carries empty fields. Configuration keys
    // ignore case, so this lowercase path reads the same Settings:Empresas entries that 022 uses.
    string alias = sp.GetRequiredService<IHttpContextAccessor>().HttpContext?.User.FindFirst("Alias")?.Value;
    IConfigurationSection empresa = builder.Configuration.GetSection("settings:empresas:" + alias);
    options.UseFirebird($"database={empresa["database"]};data source={empresa["server"]};user={empresa["user"]};password={empresa["pass"]};port={empresa["port"]};");
});
builder.Services.AddAutoMapper(cfg => { }, typeof(SabioAPI.UtilData.MappingProfile));

builder.Services.AddScoped<ILoginService, LoginService>();
builder.Services.AddScoped<ITestService, TestService>();
builder.Services.AddScoped<IBarcodesConfigService, BarcodesConfigService>();
builder.Services.AddScoped<ICuentasService, CuentasService>();
builder.Services.AddScoped<ILecturasService, LecturasService>();
builder.Services.AddScoped<IMaestroProductosService, MaestroProductosService>();
builder.Services.AddScoped<IPedidosService, PedidosService>();

// The tokens that LoginService signs: no issuer, no audience, the key of llave.
builder.Services.AddAuthentication(JwtBearerDefaults.AuthenticationScheme).AddJwtBearer(options =>
    options.TokenValidationParameters = new TokenValidationParameters
    {
        ValidateIssuer = false,
        ValidateAudience = false,
        ValidateLifetime = true,
        ValidateIssuerSigningKey = true,
        IssuerSigningKey = new SymmetricSecurityKey(Encoding.UTF8.GetBytes(builder.Configuration["llave"])),
    });
builder.Services.AddAuthorization();

var app = builder.Build();

app.UseSession();
// Authentication must come before authorization, which checks the user it sets.
app.UseAuthentication();
app.UseAuthorization();

TestMinimalController.Map(app);
LoginMinimalController.Map(app);
ConfigCodBarraMinimalController.Map(app);
CuentasMinimalController.Map(app);
LecturasMinimalController.Map(app);
MaestroProductosMinimalController.Map(app);
PedidosMinimalController.Map(app);

app.Run();
