/*
 * Renders a fixed Spanish heading at the /access-denied route, telling the user they cannot view
 * the requested page.
 */
namespace SabioWeb.Components.Pages.Account;

using SabioWeb.Client;
using Comunes;
using Comunes.Models;
using Comunes.Servicios;
using Components.Layout;
using Components.Sections;
using Components.Shared.Controles.Buttons;
using Data;
using Entities;
using Extensions;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.Extensions.Options;
using Constants;
using SabioWeb.Services;
using SabioWeb.Shared.Components;
using SabioWeb.Shared.Controles;
using SabioWeb.Shared.Services;

[Route("/access-denied")]
public class AccessDenied: ComponentBase
{
    [Inject]
    private IconService IconService { get; set; }

    [Inject]
    private EntornoFactoryService EntornoFactoryService { get; set; }

    [Inject]
    private UserStateService UserStateService { get; set; }

    [Inject]
    private IAppSettingsService AppSettingsService { get; set; }

    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        // This is the only frame, with sequence number 0. The markup depends on no field, so every
        // render produces the same output.
        builder.AddMarkupContent(0, "<h3>Usted no tiene acceso a esta pagina.</h3>");
    }
}
