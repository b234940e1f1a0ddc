/*
 * Turns the credentials held in the shared UserStateService.AuthUser into a cookie sign-in and
 * shows progress or an error while doing so. On initialization, if AuthUser has a non-empty name,
 * Authenticate checks the credentials either against the admin settings (alias "AdminWeb") or
 * through the API service plus an environment object. It then builds claims, signs in through the
 * cascaded HttpContext and redirects. The errorMessage field links both halves: Authenticate sets
 * it, and the render tree shows a progress ring while it is null and an error label with a login
 * link once it is set.
 */
using Microsoft.AspNetCore.Authentication;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Authorization;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.AspNetCore.Http;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using System.Security.Claims;

namespace SabioWeb.Components.Pages.Account;

[Route("/authenticationprocessor")]
public class AuthenticationProcessor : ComponentBase
{
    /// <summary>
    /// Null means authentication is still pending. Any non-null value, including "OK" set just
    /// before sign-in, switches the render tree to the message branch.
    /// </summary>
    private string? errorMessage = null;
    protected override void BuildRenderTree(Microsoft.AspNetCore.Components.Rendering.RenderTreeBuilder builder)
    {
        // Each sequence number is a fixed literal so Blazor can diff render trees between renders;
        // reusing or reordering them would confuse that diff.
        builder.OpenComponent<PageTitle>(0);
        builder.AddAttribute(1, "ChildContent", (Microsoft.AspNetCore.Components.RenderFragment)((Microsoft.AspNetCore.Components.Rendering.RenderTreeBuilder __builder2) =>
        {
            __builder2.AddContent(2, "Autenticar");
        })
        );
        builder.CloseComponent();
        // Once Authenticate assigns errorMessage, the next render replaces the progress ring with
        // the message and a link back to /login.
        if (errorMessage != null)
        {
            builder.AddMarkupContent(3, "<h1>Autenticación: </h1>\r\n    ");
            builder.OpenComponent<FluentLabel>(4);
            builder.AddComponentParameter(5, "Color", (object?)(Color?)Color.Error);
            builder.AddComponentParameter(6, "Typo", (object?)Typography.Header);
            builder.AddAttribute(7, "ChildContent", (Microsoft.AspNetCore.Components.RenderFragment)((Microsoft.AspNetCore.Components.Rendering.RenderTreeBuilder __builder2) =>
            {
                __builder2.AddContent(8, this.errorMessage);
            })
            );
            builder.CloseComponent();
            builder.AddMarkupContent(9, "\r\n    ");
            builder.AddMarkupContent(10, "<h4>Usted no ha iniciado session. Por favor <a href=\"/login\">haga click aqui</a> para volver a intentar.</h4>");
        }
        else
        {
            builder.AddMarkupContent(11, "<h1>Autenticando...</h1>\r\n    ");
            builder.OpenComponent<FluentProgressRing>(12);
            builder.AddComponentParameter(13, "Size", "ProgressRingSize.Large");
            builder.CloseComponent();
        }
    }
    /// <summary>
    /// When no HTTP context is cascaded, Authenticate cannot sign in and instead sets the "No se
    /// pudo obtener el contexto HTTP." message.
    /// </summary>
    [CascadingParameter]
    public HttpContext? HttpContext { get; set; }
    [Inject]
    ISabioAPIService? SabioAPIService { get; set; }
    [Inject]
    private NavigationManager? navigationManager { get; set; } = null;
    [Inject]
    IconService? IconService { get; set; } = null;
    [Inject]
    private EntornoFactoryService? EntornoFactoryService { get; set; } = null;
    [Inject]
    UserStateService? UserStateService { get; set; } = null;
    [Inject]
    IAppSettingsService AppSettingsService { get; set; }
    /// <summary>
    /// An empty AuthUser name skips authentication entirely. An exception is only logged and leaves
    /// errorMessage null, so the page keeps showing the progress ring.
    /// </summary>
    protected override async Task OnInitializedAsync()
    {
        try
        {
            if (UserStateService.AuthUser.Name != "")
            {
                await Authenticate();
            }
        }
        catch (Exception ex)
        {
            Comunes.MyLogger.logger.Error("Error al autenticar", ex);
        }
    }
    public async Task Authenticate()
    {
        UserStateService.User.Alias = "";
        UserStateService.User.Name = "";
        UserStateService.User.LoginType = "";
        // Maps the login type to the code passed to the API: "Cliente" gives 1, "Vendedor" gives
        // 2, and anything else, including null, gives 0, the internal-user path.
        int tipo = 0;
        if (UserStateService.AuthUser.LoginType == "Cliente")
            tipo = 1;
        else if (UserStateService.AuthUser.LoginType == "Vendedor")
            tipo = 2;
        string Token = "";
        string fullname = "";

        Comunes.MyLogger.logger.Information("Alias " + UserStateService.AuthUser.Alias + ", Usuario " + UserStateService.AuthUser.Name);
        // The admin alias never reaches the API. It succeeds only when the name and password equal
        // AdminUser and AdminPassword from the app settings and tipo is 0.
        if (UserStateService.AuthUser.Alias == "AdminWeb")
        {
            if (AppSettingsService.GetAppSettings().Settings?.AdminUser == UserStateService.AuthUser.Name && tipo == 0 && AppSettingsService.GetAppSettings().Settings?.AdminPassword == UserStateService.AuthUser.Password)
            {
                var claims = new List<Claim>
                    {
                            new Claim(ClaimTypes.Name, UserStateService.AuthUser.Name),
                            new Claim(ClaimTypes.Role, "AdminWeb"),
                            new Claim("Alias", UserStateService.AuthUser.Alias ?? string.Empty),
                            new Claim("LoginType", UserStateService.AuthUser.LoginType ?? string.Empty)
                    };

                // Giving the identity an authentication type ("Cookies") is what makes it count as
                // authenticated.
                var identity = new ClaimsIdentity(claims, "Cookies");
                var principal = new ClaimsPrincipal(identity);

                // OnInitializedAsync authenticates only while AuthUser.Name is non-empty, so
                // blanking it here and on every other outcome stops a later initialization from
                // repeating the attempt.
                UserStateService.AuthUser.Name = "";
                if (HttpContext != null)
                {
                    errorMessage = "OK";
                    // SignInAsync runs through InvokeAsync on the component's dispatcher, and the
                    // redirect is issued only after the sign-in has been awaited.
                    await InvokeAsync(async () =>
                    {
                        await HttpContext.SignInAsync(principal);
                    });
                    HttpContext.Response.Redirect("/adminweb");
                }
                else
                {
                    errorMessage = "No se pudo obtener el contexto HTTP.";
                    Comunes.MyLogger.logger.Error(errorMessage);
                    return;
                }
                return;
            }
            UserStateService.AuthUser.Name = "";
            errorMessage = "Usuario o Contraseña incorrecta.";
            Comunes.MyLogger.logger.Error(errorMessage);
            return;
        }
        // Non-admin logins are checked by the API first. Its Token is kept for the TokenAPI claim.
        var response = await SabioAPIService.AuthenticateAsync(UserStateService.AuthUser.Name, UserStateService.AuthUser.Password, UserStateService.AuthUser.Alias, tipo);

        if (!response.Success)
        {
            UserStateService.AuthUser.Name = "";
            errorMessage = "Usuario o Contraseña incorrecta.";
            Comunes.MyLogger.logger.Error(errorMessage);
            return;
        }

        Token = response.Token;

        // The using declaration keeps Ent alive until the method ends, because the claims below
        // still read Ent.Usuario after the Set call.
        using var Ent = EntornoFactoryService.GetNuevoEntorno("");
        // Exactly one of these three blocks runs, since tipo is always 0, 1 or 2. Each block
        // stores the Set call's result string and picks the full name from the matching entity.
        if (tipo == 0)
        {
            errorMessage = Ent.SetUser(UserStateService.AuthUser.Name, UserStateService.AuthUser.Password, true);
            fullname = Ent.Usuario.NOMBRE_;
        }
        if (tipo == 1)
        {
            errorMessage = Ent.SetCliente(UserStateService.AuthUser.Name, UserStateService.AuthUser.Password, true);
            fullname = Ent.CuentaB2B.NOMBRE_;
        }
        if (tipo == 2)
        {
            errorMessage = Ent.SetVendedor(UserStateService.AuthUser.Name, UserStateService.AuthUser.Password, true);
            fullname = Ent.VendedorB2B.NOMBRE_;
        }
        // SetUser, SetCliente and SetVendedor report success only with the exact string "OK"; any
        // other result is replaced by a generic message.
        if (errorMessage != "OK")
        {
            UserStateService.AuthUser.Name = "";
            errorMessage = "Error al validar Usuario o Contraseña.";
            Comunes.MyLogger.logger.Error(errorMessage);
            return;
        }
        // The role is "Administrator" only for an internal user (tipo 0) whose ESROOT_ flag is
        // true. For example, a "Vendedor" login always receives "User".
        var userClaims = new List<Claim>
            {
                new Claim(ClaimTypes.Name, UserStateService.AuthUser.Name),
                new Claim(ClaimTypes.Role, tipo == 0 && Ent.Usuario.ESROOT_ ? "Administrator" : "User"),
                new Claim("Alias", UserStateService.AuthUser.Alias ?? string.Empty),
                new Claim("LoginType", UserStateService.AuthUser.LoginType ?? string.Empty),
                new Claim("TokenAPI", Token),
                new Claim("FullName", fullname),
                new Claim("Email", Ent.Usuario.EMAIL_)
            };

        var userIdentity = new ClaimsIdentity(userClaims, "Cookies");
        var userPrincipal = new ClaimsPrincipal(userIdentity);

        UserStateService.AuthUser.Name = "";
        if (HttpContext != null)
        {
            errorMessage = "OK";
            await InvokeAsync(async () =>
            {
                await HttpContext.SignInAsync(userPrincipal);
            });
            // After a successful sign-in the browser is sent to the site root, whereas the admin
            // path goes to /adminweb.
            HttpContext.Response.Redirect("/");
        }
        else
        {
            errorMessage = "No se pudo obtener el contexto HTTP.";
            Comunes.MyLogger.logger.Error(errorMessage);
        }
    }
}
