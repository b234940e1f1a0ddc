/*
 * Builds an order-entry page in code through a RenderTreeBuilder: a two-column Fluent UI grid
 * whose wider left column holds filter and product-catalog accordion sections, and whose narrower
 * right column holds order-summary and cart sections. On initialization it loads the customer list
 * from IPedidosWebService, and GetDataSources turns that list into the lookup for the filter
 * panel. The Search button runs EjecutarBusqueda, which sends the description filter to the same
 * service and re-renders the catalog grid with the returned products. IsLoading, ModelFilter,
 * Clientes and ProductosFiltrados are the state shared by the loading step, the render methods and
 * the search.
 */
using Comunes.Models;
using Comunes.Models.Cuentas;
using Comunes.Models.ZENRIVEX;
using Comunes.Models.Stock;
using DBContext;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Authorization;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Shared.Components;
using SabioWeb.Services;
using System;
using Icons = Microsoft.FluentUI.AspNetCore.Components.Icons;


namespace SabioWeb.Components.Pages.B2B.ZENRIVEX
{
    /// <summary>
    /// The nested attribute declared at the bottom fixes the render mode to InteractiveServer, so
    /// the Search button's click handler runs on the server over the live connection.
    /// </summary>
    [PedidoFarmaPanel.InteractiveServerRenderMode]
    public class PedidoFarmaPanel : ComponentBase
    {
        [Inject]
        private IPedidosWebService PedidosWebService { get; set; }
         
        [Inject]
        private SabioWeb.Shared.Services.IconService IconService { get; set; }

        [Inject]
        private EntornoFactoryService EntornoFactoryService { get; set; }

        [Inject]
        private UserStateService UserStateService { get; set; }

        [Inject]
        private SabioWeb.Shared.Services.IAppSettingsService AppSettingsService { get; set; }

        /// <summary>
        /// Bound to the filter panel; EjecutarBusqueda reads its Descripcion on each search.
        /// </summary>
        private CatalogoFilter ModelFilter = new CatalogoFilter();
        private CatalogoResumen Resumen = new CatalogoResumen();
        /// <summary>
        /// Stays null until the await in OnInitializedAsync completes; GetDataSources calls
        /// ToDictionary on it, so it must be set before the filter panel renders.
        /// </summary>
        private List<CUENTA> Clientes;
        /// <summary>
        /// Reused across searches and cleared before each one.
        /// </summary>
        Dictionary<string, object> filtros = new Dictionary<string, object>();
        List<Producto> ProductosFiltrados = new List<Producto>();
        /// <summary>
        /// Passed as page size and page number; nothing here changes them, so every search asks for
        /// page 1 with 100 rows.
        /// </summary>
        public int nRegistros = 100;
        public int nroPagina = 1;
        private bool IsLoading;

        private string SearchValue { get; set; } = "";

        /// <summary>
        /// Each RenderFragment lambda gets its own builder, and sequence numbers restart at zero
        /// inside it. The helpers take a base number and add fixed offsets, so the bases only need
        /// to stay apart within one builder.
        /// </summary>
        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            builder.AddMarkupContent(0, "<h3>Pedidos Distribuidora Ejemplo</h3>");
            builder.OpenComponent<FluentGrid>(1);
            builder.AddComponentParameter(2, "Spacing", 1);
            builder.AddComponentParameter(3, "AdaptiveRendering", true);
            builder.AddComponentParameter(4, "Justify", JustifyContent.FlexStart);
            builder.AddAttribute(5, "ChildContent", (RenderFragment)(grilla =>
            {
                // Column widths 8 and 4 add up to the 12-column row at md and up, so the columns
                // sit side by side; at xs and sm both take 12 and stack. AgregarColumna uses base
                // through base+6, so the bases 6 and 20 give the ranges 6–12 and 20–26, which do
                // not overlap.
                AgregarColumna(grilla, 6, 8, acordeon =>
                {
                    // AgregarSeccion uses base through base+3, so the bases 0 and 10 cannot
                    // collide.
                    AgregarSeccion<Icons.Regular.Size24.Filter>(acordeon, 0, "Filtros", RenderFiltros);
                    AgregarSeccion<Icons.Regular.Size24.BoxMultiple>(acordeon, 10, "Catalogo de Productos", RenderCatalogo);
                });
                AgregarColumna(grilla, 20, 4, acordeon =>
                {
                    AgregarSeccion<Icons.Regular.Size24.MoneyCalculator>(acordeon, 0, "Resumen Total Pedido", RenderResumen);
                    AgregarSeccion<Icons.Regular.Size24.Cart>(acordeon, 10, "Carrito de compras", RenderCarrito);
                });
            }));
            builder.CloseComponent();
        }

        /// <summary>
        /// Wraps the given sections in a FluentAccordion inside a grid item. It takes sequence
        /// numbers sequence through sequence+6, so callers must space their bases at least 7 apart.
        /// </summary>
        private static void AgregarColumna(RenderTreeBuilder builder, int sequence, int anchoMediano, RenderFragment secciones)
        {
            builder.OpenComponent<FluentGridItem>(sequence);
            builder.AddComponentParameter(sequence + 1, "xs", (int?)12);
            builder.AddComponentParameter(sequence + 2, "sm", (int?)12);
            builder.AddComponentParameter(sequence + 3, "md", (int?)anchoMediano);
            builder.AddComponentParameter(sequence + 4, "lg", (int?)anchoMediano);
            builder.AddComponentParameter(sequence + 5, "xl", (int?)anchoMediano);
            builder.AddAttribute(sequence + 6, "ChildContent", (RenderFragment)(columna =>
            {
                columna.OpenComponent<FluentAccordion>(0);
                columna.AddAttribute(1, "ChildContent", secciones);
                columna.CloseComponent();
            }));
            builder.CloseComponent();
        }

        /// <summary>
        /// Adds one accordion item that starts expanded, with an icon-and-title heading. It takes
        /// sequence numbers sequence through sequence+3.
        /// </summary>
        private static void AgregarSeccion<TIcon>(RenderTreeBuilder builder, int sequence, string titulo, RenderFragment contenido)
            where TIcon : Icon, new()
        {
            builder.OpenComponent<FluentAccordionItem>(sequence);
            builder.AddComponentParameter(sequence + 1, "Expanded", true);
            builder.AddAttribute(sequence + 2, "HeadingTemplate", Encabezado<TIcon>(titulo));
            builder.AddAttribute(sequence + 3, "ChildContent", contenido);
            builder.CloseComponent();
        }

        /// <summary>
        /// The new() constraint lets the fragment create the TIcon instance itself. The title is
        /// emitted as raw markup inside an h4.
        /// </summary>
        private static RenderFragment Encabezado<TIcon>(string titulo) where TIcon : Icon, new() => builder =>
        {
            builder.OpenComponent<FluentStack>(0);
            builder.AddComponentParameter(1, "Orientation", Orientation.Horizontal);
            builder.AddComponentParameter(2, "VerticalAlignment", VerticalAlignment.Top);
            builder.AddAttribute(3, "ChildContent", (RenderFragment)(pila =>
            {
                pila.OpenComponent<FluentIcon<TIcon>>(0);
                pila.AddComponentParameter(1, "Value", new TIcon());
                pila.AddComponentParameter(2, "Color", (Color?)Color.Accent);
                pila.CloseComponent();
                pila.AddMarkupContent(3, $"<h4>{titulo}</h4>");
            }));
            builder.CloseComponent();
        };

        /// <summary>
        /// The spinner branch uses sequences 0–5 and the data panel uses 6–8. Because the numbers
        /// differ, the diff treats the two states as different frames rather than patching one into
        /// the other. The file inputs and the Search button render in both states.
        /// </summary>
        private void RenderFiltros(RenderTreeBuilder builder)
        {
            if (IsLoading)
            {
                builder.OpenElement(0, "div");
                builder.AddAttribute(1, "style", "text-align: center; margin-top: 20px;");
                builder.OpenComponent<FluentProgressRing>(2);
                builder.AddComponentParameter(3, "Size", "48");
                builder.AddComponentParameter(4, "Style", "margin: auto;");
                builder.CloseComponent();
                builder.AddMarkupContent(5, "<p>Cargando datos, por favor espere...</p>");
                builder.CloseElement();
            }
            else
            {
                builder.OpenComponent<SabioDataPanel<CatalogoFilter>>(6);
                builder.AddComponentParameter(7, "Model", ModelFilter);
                // This branch is reached only once IsLoading is false, which is after Clientes has
                // been assigned.
                builder.AddComponentParameter(8, "DataSources", GetDataSources());
                builder.CloseComponent();
            }

            builder.OpenComponent<FluentGrid>(9);
            builder.AddAttribute(10, "ChildContent", (RenderFragment)(grilla =>
            {
                // Each file input takes its base and base+1, so the bases 0, 10 and 20 leave room
                // for the grid item at 30.
                AgregarArchivo(grilla, 0, "GEMA");
                AgregarArchivo(grilla, 10, "NOVA");
                AgregarArchivo(grilla, 20, "FARMA");

                grilla.OpenComponent<FluentGridItem>(30);
                grilla.AddComponentParameter(31, "Justify", (JustifyContent?)JustifyContent.FlexEnd);
                grilla.AddAttribute(32, "ChildContent", (RenderFragment)(item =>
                {
                    item.OpenComponent<FluentButton>(0);
                    // The callback is created with this component as receiver, so the component
                    // re-renders after EjecutarBusqueda completes.
                    item.AddComponentParameter(1, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, EjecutarBusqueda));
                    item.AddComponentParameter(2, "IconStart", new Icons.Regular.Size24.Search());
                    item.AddComponentParameter(3, "Appearance", (Appearance?)Appearance.Accent);
                    item.AddAttribute(4, "ChildContent", (RenderFragment)(boton => boton.AddContent(0, "Buscar")));
                    item.CloseComponent();
                }));
                grilla.CloseComponent();
            }));
            builder.CloseComponent();
        }

        /// <summary>
        /// Puts one SabioInputFile, titled with the given text, inside its own grid item.
        /// </summary>
        private static void AgregarArchivo(RenderTreeBuilder builder, int sequence, string titulo)
        {
            builder.OpenComponent<FluentGridItem>(sequence);
            builder.AddAttribute(sequence + 1, "ChildContent", (RenderFragment)(item =>
            {
                item.OpenComponent<SabioInputFile>(0);
                item.AddComponentParameter(1, "Titulo", titulo);
                item.CloseComponent();
            }));
            builder.CloseComponent();
        }

        private void RenderCatalogo(RenderTreeBuilder builder)
        {
            builder.OpenComponent<SabioGrilla<Producto>>(0);
            // EjecutarBusqueda replaces the list rather than filling it, so the grid receives a
            // new reference after each search.
            builder.AddComponentParameter(1, "Modelos", (IEnumerable<Producto>)ProductosFiltrados);
            builder.AddComponentParameter(2, "SoloVisibles", true);
            builder.CloseComponent();
        }

        private void RenderResumen(RenderTreeBuilder builder)
        {
            builder.OpenComponent<SabioDataPanel<CatalogoResumen>>(0);
            builder.AddComponentParameter(1, "Model", Resumen);
            builder.CloseComponent();
        }

        private void RenderCarrito(RenderTreeBuilder builder)
        {
            builder.AddMarkupContent(0, "Carrito de compras");
        }

        /// <summary>
        /// IsLoading is set before the await, and the framework renders once the await yields, so
        /// the spinner shows while customers load. Completion triggers a second render that shows
        /// the filter panel.
        /// </summary>
        protected override async Task OnInitializedAsync()
        {
            IsLoading = true;

            Clientes = await PedidosWebService.ObtenerClientesAsync(null);

            IsLoading = false;

        }

        /// <summary>
        /// Searches by description only. If the call throws, the message goes to the console and
        /// the previous ProductosFiltrados stays, because the assignment runs only after the await
        /// succeeds.
        /// </summary>
        public async Task EjecutarBusqueda()
        {
            try
            {
                // Clearing first is required because Dictionary.Add throws on the existing
                // "DESCRI" key from a previous search.
                filtros.Clear();
                filtros.Add("DESCRI", ModelFilter.Descripcion);
                ProductosFiltrados = await PedidosWebService.ObtenerProductosAsync(filtros, nroPagina, nRegistros);
                StateHasChanged();
            }
            catch (Exception ex)
            {
                System.Console.WriteLine(ex.Message);
            }
        }

        /// <summary>
        /// Maps each customer's NUMINT, as a string, to its NOMBRE under the key "Cliente"; for
        /// example, NUMINT 15 becomes the entry "15". NUMINT values must be distinct, because
        /// ToDictionary throws on a repeated key.
        /// </summary>
        private Dictionary<string, Dictionary<string, string>> GetDataSources()
        {
            return new()
            {
                {
                    "Cliente",
                    Clientes.ToDictionary(e => e.NUMINT.ToString(), e => e.NOMBRE)
                },
            };
        }

        /// <summary>
        /// Lets the class-level attribute above supply a fixed InteractiveServer mode.
        /// </summary>
        private sealed class InteractiveServerRenderModeAttribute : RenderModeAttribute
        {
            public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
        }
    }
}
