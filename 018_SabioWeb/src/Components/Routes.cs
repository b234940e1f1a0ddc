/*
 * Sets up routing for the app. A Router matches URLs to routable components and renders each match
 * through AuthorizeRouteView with MainLayout as the default layout. A user who fails a page's
 * authorization gets the RedirectToLogin component instead of the page. After every matched
 * navigation, FocusOnNavigate moves focus to the first h1.
 */
using Comunes;
using Comunes.Models;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Authorization;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Routing;
using SabioWeb.Components.Layout;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components {
    public class Routes : ComponentBase {

        [Inject] private IconService IconService { get; set; } = default!;
        [Inject] private UserStateService UserStateService { get; set; } = default!;
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = default!;
        [Inject] private IAppSettingsService AppSettingsService { get; set; } = default!;

        protected override void BuildRenderTree(RenderTreeBuilder builder) {
            // Routes are searched in this assembly and the shared component assembly, so pages from
            // both projects resolve.
            builder.OpenComponent<Router>(0);
            builder.AddAttribute(1, "AppAssembly", typeof(Program).Assembly);
            builder.AddAttribute(2, "AdditionalAssemblies", new[] { typeof(SabioWeb.Shared._Imports).Assembly });
            // Found is a RenderFragment of RouteData, so this lambda runs once per matched route
            // and writes into its own nested builder.
            builder.AddAttribute(3, "Found", (RenderFragment<RouteData>)(routeData => foundBuilder => {
                foundBuilder.OpenComponent<AuthorizeRouteView>(4);
                foundBuilder.AddAttribute(5, "RouteData", routeData);
                foundBuilder.AddAttribute(6, "DefaultLayout", typeof(MainLayout));
                // The AuthenticationState context is not consulted; every authorization failure
                // renders the same redirect component.
                foundBuilder.AddAttribute(7, "NotAuthorized", (RenderFragment<AuthenticationState>)(context => notAuthorizedBuilder => {
                    notAuthorizedBuilder.OpenComponent<Pages.Account.RedirectToLogin>(8);
                    notAuthorizedBuilder.CloseComponent();
                }));
                foundBuilder.CloseComponent();
                // FocusOnNavigate is a sibling of the route view, not a child, so it is rendered
                // for every matched route whatever the authorization outcome.
                foundBuilder.OpenComponent<FocusOnNavigate>(9);
                foundBuilder.AddAttribute(10, "RouteData", routeData);
                foundBuilder.AddAttribute(11, "Selector", "h1");
                foundBuilder.CloseComponent();
            }));
            builder.CloseComponent();
        }
    }
}
