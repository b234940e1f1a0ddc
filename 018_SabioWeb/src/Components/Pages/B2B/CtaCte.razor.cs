/*
 * A routed page, rendered interactively on the server, where the current user filters and lists
 * account movements. Initialization loads the user and the account list. For a CLIENTE user, it
 * fixes the account to the user's own number and disables the account picker. The render tree is
 * built by hand as a card with a collapsible filter panel above a results area. Buscar rebuilds
 * filtros from ModelFilter and asks CuentaService for movements, setting IsLoading around the call
 * so a progress ring shows. Limpiar Filtros swaps in a fresh filter model and restores the fixed
 * account where one exists.
 */
using SylaVel;
using Comunes;
using Comunes.Models.Cuentas;
using DBContext.Repositorios;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using Icons = Microsoft.FluentUI.AspNetCore.Components.Icons;
using Reportes.Models.Config;
using SabioWeb.Services;
using SabioWeb.Shared.Components;
using SabioWeb.Shared.Configuration;
using SabioWeb.Shared.Models;
using SabioWeb.Shared.Services;
using System.Collections.Generic;
using System.Linq;
using static Comunes.FuncionesComunes;

namespace SabioWeb.Components.Pages.B2B;

[Route("/ctacte")]
[CtaCte.InteractiveServerModeAttribute]
public class CtaCte : ComponentBase
{
    /// <summary>
    /// Keys sent to the service on each search. The dictionary is rebuilt from scratch every time,
    /// so only fields that are filled in right now are sent.
    /// </summary>
    private Dictionary<string, object> filtros = [];
    /// <summary>
    /// Reaches the filter controls through a CascadingValue. LimpiarFiltros replaces the instance
    /// instead of mutating it, so the next render cascades the new object to the controls.
    /// </summary>
    private CuentaCorrienteFilter ModelFilter = new();
    /// <summary>
    /// Null until the first successful search. RenderResultados treats null and an empty list the
    /// same way and shows the no-results message.
    /// </summary>
    private List<MovimientoCtaCte>? MovCtasFiltradas = null;
    private bool IsLoading = false;
    /// <summary>
    /// -1 means no fixed account. SetCliente overwrites it with the user's number for CLIENTE
    /// users, and it is passed to ObtenerCuentasAsync.
    /// </summary>
    private int nroCuenta = -1;
    /// <summary>
    /// Null until CargarComboCuentas succeeds. RenderCamposFiltro renders nothing while it is null,
    /// which keeps GetCuentasDictionary from running on null.
    /// </summary>
    List<Comunes.Models.Cuentas.Cuenta> cuentas;
    CUENTAS usuario;
    /// <summary>
    /// True only for CLIENTE users, so they cannot change the account in the finder.
    /// </summary>
    bool DisabledFinder = false;

    [Inject]
    private ICuentaService CuentaService { get; set; } = default!;

    [Inject]
    private IconService IconService { get; set; } = default!;

    [Inject]
    private EntornoFactoryService EntornoFactoryService { get; set; } = default!;

    [Inject]
    private UserStateService UserStateService { get; set; } = default!;

    [Inject]
    private IAppSettingsService AppSettingsService { get; set; } = default!;

    /// <summary>
    /// Sequence numbers are fixed per source position because Blazor uses them to diff renders.
    /// Keep each one constant and unique within its builder when editing.
    /// </summary>
    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        builder.OpenComponent<FluentCard>(0);
        builder.AddAttribute(1, "ChildContent", new RenderFragment(card =>
        {
            card.AddMarkupContent(2, "<h3>Cuenta Corriente</h3>");
            card.OpenComponent<FluentGrid>(3);
            card.AddComponentParameter(4, "Spacing", 1);
            card.AddComponentParameter(5, "AdaptiveRendering", true);
            card.AddComponentParameter(6, "Justify", JustifyContent.FlexStart);
            card.AddAttribute(7, "ChildContent", new RenderFragment(grid =>
            {
                grid.OpenComponent<FluentGridItem>(8);
                grid.AddComponentParameter(9, "xs", (int?)12);
                // Filters and results each take a full-width item (xs 12), so they stack
                // vertically at every screen size.
                grid.AddAttribute(10, "ChildContent", new RenderFragment(RenderFiltros));
                grid.CloseComponent();

                grid.OpenComponent<FluentGridItem>(67);
                grid.AddComponentParameter(68, "xs", (int?)12);
                grid.AddAttribute(69, "ChildContent", new RenderFragment(RenderResultados));
                grid.CloseComponent();
            }));
            card.CloseComponent();
        }));
        builder.CloseComponent();
    }

    private void RenderFiltros(RenderTreeBuilder builder)
    {
        builder.OpenComponent<FluentAccordion>(11);
        builder.AddAttribute(12, "ChildContent", new RenderFragment(accordion =>
        {
            accordion.OpenComponent<FluentAccordionItem>(13);
            accordion.AddComponentParameter(14, "Expanded", true);
            accordion.AddAttribute(15, "HeadingTemplate", new RenderFragment(heading =>
            {
                heading.OpenComponent<FluentStack>(16);
                heading.AddComponentParameter(17, "Orientation", Orientation.Horizontal);
                heading.AddComponentParameter(18, "VerticalAlignment", VerticalAlignment.Top);
                heading.AddAttribute(19, "ChildContent", new RenderFragment(stack =>
                {
                    stack.OpenComponent<FluentIcon<Icons.Regular.Size24.Filter>>(20);
                    stack.AddComponentParameter(21, "Value", new Icons.Regular.Size24.Filter());
                    stack.AddComponentParameter(22, "Color", (Color?)Color.Accent);
                    stack.CloseComponent();
                    stack.AddMarkupContent(24, "<h4>Filtros</h4>");
                }));
                heading.CloseComponent();
            }));
            accordion.AddAttribute(25, "ChildContent", new RenderFragment(RenderCamposFiltro));
            accordion.CloseComponent();
        }));
        builder.CloseComponent();
    }

    private void RenderCamposFiltro(RenderTreeBuilder builder)
    {
        // This is null on the render that happens before OnInitializedAsync finishes, and it stays
        // null if loading threw. In that case the fields and buttons are omitted and only the
        // panel heading shows.
        if (cuentas == null)
        {
            return;
        }

        builder.OpenComponent<FluentGrid>(26);
        builder.AddComponentParameter(27, "Spacing", 2);
        builder.AddComponentParameter(28, "AdaptiveRendering", true);
        builder.AddComponentParameter(29, "Justify", JustifyContent.FlexStart);
        builder.AddAttribute(30, "ChildContent", new RenderFragment(grid =>
        {
            // The cascade lets SabioFinder and SabioDatePicker share the same filter instance.
            // Each one is given the PropertyInfo of the property it edits.
            grid.OpenComponent<CascadingValue<CuentaCorrienteFilter>>(31);
            grid.AddComponentParameter(32, "Value", ModelFilter);
            grid.AddComponentParameter(33, "ChildContent", new RenderFragment(campos =>
            {
                campos.OpenComponent<FluentGridItem>(34);
                campos.AddAttribute(35, "ChildContent", new RenderFragment(item =>
                {
                    item.OpenComponent<SabioFinder<CuentaCorrienteFilter>>(36);
                    item.AddComponentParameter(37, "Property", typeof(CuentaCorrienteFilter).GetProperty(nameof(CuentaCorrienteFilter.Cuenta)));
                    // Rebuilt from cuentas on every render.
                    item.AddComponentParameter(38, "DataSource", GetCuentasDictionary());
                    item.AddComponentParameter(39, "Disabled", DisabledFinder);
                    item.CloseComponent();
                }));
                campos.CloseComponent();

                campos.OpenComponent<FluentGridItem>(41);
                campos.AddAttribute(42, "ChildContent", new RenderFragment(item =>
                {
                    item.OpenComponent<SabioDatePicker<CuentaCorrienteFilter>>(43);
                    item.AddComponentParameter(44, "Property", typeof(CuentaCorrienteFilter).GetProperty(nameof(CuentaCorrienteFilter.FechaDesde)));
                    item.CloseComponent();
                }));
                campos.CloseComponent();
            }));
            grid.CloseComponent();
        }));
        builder.CloseComponent();

        builder.OpenComponent<FluentGrid>(46);
        builder.AddComponentParameter(47, "Spacing", 1);
        builder.AddComponentParameter(48, "AdaptiveRendering", true);
        builder.AddAttribute(49, "ChildContent", new RenderFragment(grid =>
        {
            grid.OpenComponent<FluentGridItem>(50);
            grid.AddAttribute(51, "ChildContent", new RenderFragment(item =>
            {
                item.OpenComponent<FluentButton>(52);
                // Creating the callback with this as receiver makes Blazor re-render the page
                // after the handler's task completes.
                item.AddComponentParameter(53, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, EjecutarBusqueda));
                item.AddComponentParameter(54, "IconStart", new Icons.Regular.Size24.Search());
                item.AddComponentParameter(55, "Appearance", (Appearance?)Appearance.Accent);
                item.AddAttribute(56, "ChildContent", new RenderFragment(boton => boton.AddContent(57, "Buscar")));
                item.CloseComponent();
            }));
            grid.CloseComponent();

            grid.OpenComponent<FluentGridItem>(59);
            grid.AddAttribute(60, "ChildContent", new RenderFragment(item =>
            {
                item.OpenComponent<FluentButton>(61);
                item.AddComponentParameter(62, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, LimpiarFiltros));
                item.AddComponentParameter(63, "IconStart", new Icons.Regular.Size24.Eraser());
                item.AddAttribute(64, "ChildContent", new RenderFragment(boton => boton.AddContent(65, "Limpiar Filtros")));
                item.CloseComponent();
            }));
            grid.CloseComponent();
        }));
        builder.CloseComponent();
    }

    private void RenderResultados(RenderTreeBuilder builder)
    {
        // The loading check comes first, so previous results are hidden while a new search runs.
        if (IsLoading)
        {
            builder.OpenElement(70, "div");
            builder.AddAttribute(71, "style", "text-align: center; margin-top: 20px;");
            builder.OpenComponent<FluentProgressRing>(72);
            builder.AddComponentParameter(73, "Size", "48");
            builder.AddComponentParameter(74, "Style", "margin: auto;");
            builder.CloseComponent();
            builder.AddMarkupContent(76, "<p>Cargando datos, por favor espere...</p>");
            builder.CloseElement();
            return;
        }

        if (MovCtasFiltradas != null && MovCtasFiltradas.Any())
        {
            builder.OpenComponent<SabioGrilla<MovimientoCtaCte>>(77);
            builder.AddComponentParameter(78, "Modelos", (IEnumerable<MovimientoCtaCte>)MovCtasFiltradas);
            builder.AddComponentParameter(79, "SoloVisibles", true);
            builder.CloseComponent();
            return;
        }

        builder.AddMarkupContent(80, "<p>No se encontraron resultados.</p>");
    }

    /// <summary>
    /// Blazor renders once when this method yields at its first await, and again after it
    /// completes. That is why cuentas can still be null during rendering.
    /// </summary>
    protected override async Task OnInitializedAsync()
    {
        await CargarComboCuentas();
    }

    private async Task CargarComboCuentas()
    {
        try
        {
            // SetCliente must run first because it sets nroCuenta, which is passed to the account
            // query.
            SetCliente();
            cuentas = await CuentaService.ObtenerCuentasAsync(nroCuenta);
        }
        catch (Exception ex)
        {
            // Errors only reach the console. Cuentas stays null and the filter fields never
            // appear.
            Console.WriteLine(ex.Message);
        }
    }

    private void SetCliente()
    {
        usuario = CuentaService.GetUser();
        // Only CLIENTE users get a fixed account. For example, a user with NUMINT_ 1234 ends up
        // with nroCuenta 1234, ModelFilter.Cuenta "1234" and a disabled finder. Other user types
        // keep -1 and an editable finder.
        if (usuario.EN.QueTipoSoy == ETiposDeUsuarios.CLIENTE)
        {
            nroCuenta = usuario.NUMINT_;
            ModelFilter.Cuenta = nroCuenta.ToString();
            DisabledFinder = true;
            StateHasChanged();
        }
    }

    /// <summary>
    /// Maps a property name to control settings. For a CLIENTE user it marks Cuenta as disabled;
    /// for any other user the map is empty.
    /// </summary>
    private Dictionary<string, Dictionary<string, object>> GetControlProperties()
    {
        var result = new Dictionary<string, Dictionary<string, object>>();
        if (usuario.EN.QueTipoSoy == ETiposDeUsuarios.CLIENTE)
        {
            result[nameof(ModelFilter.Cuenta)] = new Dictionary<string, object> { { "Disabled", true } };
        }
        return (result);
    }

    public async Task EjecutarBusqueda()
    {
        try
        {
            // Clearing first stops Add from throwing on keys left from a previous search, and
            // stops fields that are now empty from being sent.
            filtros.Clear(); // Limpiar filtros antes de aplicar los nuevos

            if (!string.IsNullOrWhiteSpace(ModelFilter.Cuenta))
            {
                filtros.Add("CUENTA", ModelFilter.Cuenta);
            }

            // An unpicked date stays at default(DateTime), so no FECDSD key is added and the
            // search has no start date.
            if (ModelFilter.FechaDesde != default(DateTime)) // Solo si la fecha fue seleccionada
            {
                filtros.Add("FECDSD", ModelFilter.FechaDesde);
            }

            // Luego, cargar los datos de la grilla
            await CargarCuentasCorrientes();
        }
        catch (Exception ex)
        {
            Console.WriteLine(ex.Message);
        }
    }

    private async Task CargarCuentasCorrientes()
    {
        try
        {
            // StateHasChanged runs before the await so the progress ring is drawn while the
            // service call is pending.
            IsLoading = true;  // Activar cargando
            StateHasChanged(); // Forzar actualizacion de la interfaz
            // The account text travels both inside filtros and, converted by NNInt32, as its own
            // argument. If the call throws, MovCtasFiltradas keeps the results of the previous
            // search.
            MovCtasFiltradas = await CuentaService.ObtenerMovCtasAsync(filtros, NNInt32(ModelFilter.Cuenta));
        }
        catch (Exception ex)
        {
            Console.WriteLine("Error al cargar datos: " + ex.Message);
        }
        finally
        {
            // The finally block clears the loading state on success and on failure alike, so the
            // ring never stays on screen.
            IsLoading = false; // Desactivar cargand
            StateHasChanged(); // Forzar actualizacion de la interfaz
        }
    }

    /// <summary>
    /// Resets the filter inputs but leaves MovCtasFiltradas untouched, so the last results stay
    /// visible until the next search.
    /// </summary>
    public void LimpiarFiltros()
    {
        // Reiniciamos los valores del modelo creando un nuevo objeto
        ModelFilter = new CuentaCorrienteFilter();

        // También limpiamos los filtros que se usan para la grilla
        filtros.Clear();

        // Si el usuario es un CLIENTE (10) o AGENTE (20), mantenemos su código de cliente prellenado
        if (usuario.EN.QueTipoSoy == ETiposDeUsuarios.CLIENTE ||
            usuario.EN.QueTipoSoy == ETiposDeUsuarios.AGENTE)
        {
            // SetCliente only sets nroCuenta for CLIENTE users, so an AGENTE user still has -1
            // here. The check keeps "-1" out of the field, and the agent's Cuenta stays empty.
            if (nroCuenta != -1)
            {
                ModelFilter.Cuenta = nroCuenta.ToString();
            }
        }

        // Notificamos a la interfaz que se actualice
        StateHasChanged();
    }

    private Dictionary<string, string> GetCuentasDictionary()
    {
        // The key is the account number as text and the value is the account name. ToDictionary
        // throws if two accounts share a NUMINT.
        return cuentas.ToDictionary(e => e.NUMINT.ToString(), e => e.NOMBRE);
    }

    /// <summary>
    /// Applies the InteractiveServer render mode, so events such as button clicks are handled over
    /// the live server connection.
    /// </summary>
    private sealed class InteractiveServerModeAttribute : RenderModeAttribute
    {
        public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
    }
}
