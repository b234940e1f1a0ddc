/*
 * A server-interactive page that shows the user list in a SabioGrilla with an Agregar button below
 * it. The list is read from UsuariosService during initialization and handed to the grid on each
 * render. MostrarDialogoAsync wraps the dialog service to show any fragment with a chosen primary
 * action and a fixed Cancelar action.
 */
using SylaVel;
using Comunes.Models;
using DBContext.Repositorios;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using Icons = Microsoft.FluentUI.AspNetCore.Components.Icons;
using Reportes.Models.Config;
using SabioWeb.Models;
using SabioWeb.Services;
using SabioWeb.Shared.Components;
using SabioWeb.Shared.Configuration;
using SabioWeb.Shared.Models;
using SabioWeb.Shared.Services;
using static Comunes.FuncionesComunes;

namespace SabioWeb.Components.Pages.B2B;

[FrmUsuarios.InteractiveServerModeAttribute]
public class FrmUsuarios : ComponentBase
{
    /// <summary>
    /// Starts empty, so the first render gives the grid a non-null list before initialization fills
    /// it.
    /// </summary>
    private List<UsuarioModel> Usuarios { get; set; } = new();

    [Inject]
    private UsuariosService UsuariosService { get; set; } = default!;

    [Inject]
    private IDialogService DialogService { get; set; } = default!;

    [Inject]
    private IconService IconService { get; set; } = default!;

    [Inject]
    private EntornoFactoryService EntornoFactoryService { get; set; } = default!;

    [Inject]
    private UserStateService UserStateService { get; set; } = default!;

    [Inject]
    private IAppSettingsService AppSettingsService { get; set; } = default!;

    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        builder.AddMarkupContent(0, "<h3>ABM Usuarios</h3>");
        builder.OpenComponent<SabioGrilla<UsuarioModel>>(1);
        // The grid receives whatever list reference the property holds at render time. Replacing
        // Usuarios therefore reaches the grid on the next render.
        builder.AddComponentParameter(2, "Modelos", (IEnumerable<UsuarioModel>)Usuarios);
        builder.CloseComponent();

        builder.OpenComponent<FluentButton>(4);
        builder.AddComponentParameter(5, "Appearance", (Appearance?)Appearance.Accent);
        builder.AddComponentParameter(6, "IconStart", new Icons.Regular.Size24.Send());
        builder.AddAttribute(7, "ChildContent", new RenderFragment(boton => boton.AddMarkupContent(8, "Agregar")));
        builder.CloseComponent();
    }

    protected override async Task OnInitializedAsync()
    {
        // ObtenerUsuarios is synchronous, so this method completes without ever yielding. The list
        // is already in place for the first render.
        Usuarios = UsuariosService.ObtenerUsuarios();
        StateHasChanged();
    }

    private async Task<IDialogReference> MostrarDialogoAsync(RenderFragment fragmento, string accion)
    {
        // ShowDismiss false hides the close button, so the dialog ends through one of its two
        // actions. The returned reference lets the caller await the result.
        return await DialogService.ShowDialogAsync(
            fragmento,
            new DialogParameters
            {
                PrimaryAction = accion,
                SecondaryAction = "Cancelar",
                ShowDismiss = false
            }
        );
    }

    /// <summary>
    /// Gives this component the InteractiveServer render mode, so its events run over the server
    /// connection.
    /// </summary>
    private sealed class InteractiveServerModeAttribute : RenderModeAttribute
    {
        public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
    }
}
