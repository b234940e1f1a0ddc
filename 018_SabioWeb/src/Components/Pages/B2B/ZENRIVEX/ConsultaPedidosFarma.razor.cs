/*
 * Blazor page that shows a filter panel and a paged grid of orders, built by hand in
 * BuildRenderTree rather than from markup. On first render it sets the loading and printing flags,
 * then loads the first page of orders, the client list and the state list from the injected orders
 * service before clearing the flags. Buscar turns the filter model into a key/value dictionary and
 * asks the service for the page again, while LimpiarFiltros only resets the model. When a grid
 * row's "Imprimir" button is pressed, the print service runs and the page moves to /reportViewer.
 */
using SylaVel;
using Comunes.Models.ZENRIVEX;
using Comunes.Models.Stock;
using DBContext;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using RegularIcons = Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24;

namespace SabioWeb.Components.Pages.B2B.ZENRIVEX
{
    [Route("/pedidosfarma")]
    [InteractiveServerRenderMode]
    public class ConsultaPedidosFarma : ComponentBase
    {
        /// <summary>
        /// Semicolon-separated code list sent to the service as its own argument on every query,
        /// and also under the FILTROCOM key in Buscar.
        /// </summary>
        private string filtroCom = "PED;PEW;PES;PTR;PFA;PBP;PRO";
        /// <summary>
        /// Page number and page size are only read in the code shown, so every query asks for page
        /// 1 with 5 records.
        /// </summary>
        int nroPagina = 1;
        int nRegistros = 5;
        /// <summary>
        /// Holds the value returned by the last ImprimirComprobante call.
        /// </summary>
        private string reporte = "";
        [Inject]
        private NavigationManager Navigation { get; set; }


        [Inject]
        private SabioWeb.Services.IImpresionService ImpresionService { get; set; }

        [Inject]
        private SabioWeb.Services.IPedidosWebService ProductoService { get; set; }
        [Inject]
        private SabioWeb.Shared.Services.IconService IconService { get; set; }
        [Inject]
        private SabioWeb.Services.EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject]
        private SabioWeb.Services.UserStateService UserStateService { get; set; }
        [Inject]
        private SabioWeb.Shared.Services.IAppSettingsService AppSettingsService { get; set; }
        string SearchValue { get; set; } = "";
        /// <summary>
        /// Criteria dictionary handed to the service: empty on the first load, rebuilt by Buscar
        /// and emptied by LimpiarFiltros.
        /// </summary>
        Dictionary<string, object> filtros = new();
        List<Pedido> PedidosFiltrados = new();
        /// <summary>
        /// Model edited through SabioDataPanel; replacing the instance gives the panel a new Model
        /// on the next render.
        /// </summary>
        private PedidosFarmaFilter filter = new();
        /// <summary>
        /// Clients and states feed the "Cliente" and "Estado" option lists built in GetDataSources.
        /// </summary>
        private List<CUENTA> Clientes = new();
        private List<ESTADOSNOCON> Estados = new();

        /// <summary>
        /// IsPrinting removes the order grid from the tree, and IsLoading swaps the filter panel
        /// for a progress ring.
        /// </summary>
        private bool IsPrinting;
        private bool IsLoading;

        /// <summary>
        /// Construye la vista: panel de filtros y grilla de pedidos
        /// </summary>
        /// <param name="builder"></param>
        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            // Sequence numbers are fixed literals so Blazor's diff can match frames between
            // renders; gaps in the numbering are harmless.
            builder.OpenComponent<FluentGrid>(0);
            builder.AddComponentParameter(1, "Spacing", 1);
            builder.AddComponentParameter(2, "AdaptiveRendering", true);
            builder.AddComponentParameter(3, "Justify", JustifyContent.FlexStart);
            builder.AddAttribute(4, "ChildContent", (RenderFragment)(grid =>
            {
                grid.OpenComponent<FluentGridItem>(5);
                grid.AddComponentParameter(6, "xs", (int?)12);
                grid.AddComponentParameter(7, "sm", (int?)12);
                grid.AddAttribute(8, "ChildContent", (RenderFragment)(gridItem =>
                {
                    gridItem.OpenComponent<FluentAccordion>(9);
                    gridItem.AddAttribute(10, "ChildContent", (RenderFragment)(accordion =>
                    {
                        accordion.OpenComponent<FluentAccordionItem>(11);
                        accordion.AddComponentParameter(12, "Expanded", true);
                        accordion.AddAttribute(13, "HeadingTemplate", (RenderFragment)(heading =>
                        {
                            heading.OpenComponent<FluentStack>(14);
                            heading.AddComponentParameter(15, "Orientation", Orientation.Horizontal);
                            heading.AddComponentParameter(16, "VerticalAlignment", VerticalAlignment.Top);
                            heading.AddAttribute(17, "ChildContent", (RenderFragment)(stack =>
                            {
                                stack.OpenComponent<FluentIcon<RegularIcons.Filter>>(18);
                                stack.AddComponentParameter(19, "Value", new RegularIcons.Filter());
                                stack.AddComponentParameter(20, "Color", (Color?)Color.Accent);
                                stack.CloseComponent();
                                stack.AddMarkupContent(22, "<h4>Filtros</h4>");
                            }));
                            heading.CloseComponent();
                        }));
                        accordion.AddAttribute(23, "ChildContent", (RenderFragment)(content =>
                        {
                            // While loading, the ring takes the panel's place, but the Buscar and
                            // LimpiarFiltros buttons below are still rendered.
                            if (IsLoading)
                            {
                                content.OpenElement(24, "div");
                                content.AddAttribute(25, "style", "text-align: center; margin-top: 20px;");
                                content.OpenComponent<FluentProgressRing>(26);
                                content.AddComponentParameter(27, "Size", "48");
                                content.AddComponentParameter(28, "Style", "margin: auto;");
                                content.CloseComponent();
                                content.AddMarkupContent(30, "<p>Cargando datos, por favor espere...</p>");
                                content.CloseElement();
                            }
                            else
                            {
                                content.OpenComponent<SabioWeb.Shared.Components.SabioDataPanel<PedidosFarmaFilter>>(31);
                                content.AddComponentParameter(32, "Model", filter);
                                // Called on each render, so the option dictionaries always reflect
                                // the current Clientes and Estados lists.
                                content.AddComponentParameter(33, "DataSources", GetDataSources());
                                content.CloseComponent();
                            }

                            content.OpenComponent<FluentButton>(34);
                            // Created with this as receiver, so the component re-renders after
                            // Buscar finishes without an explicit StateHasChanged.
                            content.AddComponentParameter(35, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, Buscar));
                            content.AddComponentParameter(36, "IconStart", (Icon)new RegularIcons.Search());
                            content.AddComponentParameter(37, "Appearance", (Appearance?)Appearance.Accent);
                            content.AddAttribute(38, "ChildContent", (RenderFragment)(button => button.AddContent(39, "Buscar")));
                            content.CloseComponent();

                            content.OpenComponent<FluentButton>(41);
                            content.AddComponentParameter(42, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, LimpiarFiltros));
                            content.AddComponentParameter(43, "IconStart", (Icon)new RegularIcons.Dismiss());
                            content.AddComponentParameter(44, "Appearance", (Appearance?)Appearance.Accent);
                            content.AddAttribute(45, "ChildContent", (RenderFragment)(button => button.AddContent(46, "LimpiarFiltros")));
                            content.CloseComponent();
                        }));
                        accordion.CloseComponent();

                        accordion.OpenComponent<FluentAccordionItem>(48);
                        accordion.AddComponentParameter(49, "Expanded", true);
                        accordion.AddAttribute(50, "HeadingTemplate", (RenderFragment)(heading =>
                        {
                            heading.OpenComponent<FluentStack>(51);
                            heading.AddComponentParameter(52, "Orientation", Orientation.Horizontal);
                            heading.AddComponentParameter(53, "VerticalAlignment", VerticalAlignment.Top);
                            heading.AddAttribute(54, "ChildContent", (RenderFragment)(stack =>
                            {
                                stack.OpenComponent<FluentIcon<RegularIcons.BoxMultiple>>(55);
                                stack.AddComponentParameter(56, "Value", new RegularIcons.BoxMultiple());
                                stack.AddComponentParameter(57, "Color", (Color?)Color.Accent);
                                stack.CloseComponent();
                                stack.AddMarkupContent(59, "<h4>Pedidos</h4>");
                            }));
                            heading.CloseComponent();
                        }));
                        accordion.AddAttribute(60, "ChildContent", (RenderFragment)(content =>
                        {
                            // The grid is left out entirely rather than hidden, so it is created
                            // anew when the flag goes false.
                            if (!IsPrinting)
                            {
                                content.OpenComponent<SabioWeb.Shared.Components.SabioGrilla<Pedido>>(61);
                                content.AddComponentParameter(62, "Modelos", (IEnumerable<Pedido>)PedidosFiltrados);
                                // The grid reports which order and which button text was clicked
                                // as a single tuple.
                                content.AddComponentParameter(63, "BtnClicked", EventCallback.Factory.Create<(Pedido, string)>(this, BtnClicked));
                                content.AddComponentRenderMode(RenderMode.InteractiveServer);
                                content.CloseComponent();
                            }
                        }));
                        accordion.CloseComponent();
                    }));
                    gridItem.CloseComponent();
                }));
                grid.CloseComponent();
            }));
            // Gives the root FluentGrid the interactive server render mode.
            builder.AddComponentRenderMode(RenderMode.InteractiveServer);
            builder.CloseComponent();
        }

        /// <summary>
        /// Función de limpieza de filtros antes de reasginarlos
        /// </summary>
        /// <returns></returns>
        public async Task LimpiarFiltros()
        {
            // Only resets criteria and model; the grid keeps its last results until Buscar runs
            // again.
            filtros?.Clear();
            filter = new();
        }

        /// <summary>
        /// Función que carga dependencias una vez que se visualiza el componente
        /// </summary>
        /// <param name="firstRender"></param>
        /// <returns></returns>
        protected override async Task OnAfterRenderAsync(bool firstRender)
        {
            // Runs once per component instance, because firstRender is true only on the first
            // render.
            if (firstRender)
            {
                IsLoading = true;
                IsPrinting = true;
                // OnAfterRenderAsync does not re-render by itself, so this call is needed to show
                // the ring and hide the grid before the awaits.
                StateHasChanged();

                // Starts with no criteria, so the first page comes back unfiltered apart from
                // filtroCom.
                filtros = new();
                // agrego el nro de pagina
                PedidosFiltrados = await ProductoService.ConsultarPedidosWebAsync(filtros, filtroCom, nroPagina, nRegistros);

                Clientes = await ProductoService.ObtenerClientesAsync(filtros);

                // ObtenerEstados is synchronous, so it is pushed to the thread pool; the list is
                // assigned inside the lambda.
                await Task.Run(() => Estados = ProductoService.ObtenerEstados(filtros));

                IsPrinting = false;
                IsLoading = false;

                // Second explicit render to swap the ring and empty grid for the loaded data.
                StateHasChanged();
            }
        }

        /// <summary>
        /// Función que devuelve un diccionario de los clientes y estados
        /// </summary>
        /// <returns></returns>
        private Dictionary<string, Dictionary<string, string>> GetDataSources()
        {
            // Keys are the ids as strings and values are display names; ToDictionary throws if two
            // entries share an id.
            return new()
            {
                { "Cliente", Clientes.ToDictionary(e => e.NUMINT.ToString(), e => e.NOMBRE) },
                { "Estado", Estados.ToDictionary(e => e.NUMERO_.ToString(), e => e.NOMBRE_) }
            };
        }

        /// <summary>
        /// Función que busca los pedidos
        /// </summary>
        /// <returns></returns>
        public async Task Buscar()
        {
            // Clearing first is needed because Dictionary.Add throws on a key that is already
            // present from the previous search.
            filtros?.Clear();

            // Zero means nothing selected: Cliente 0 adds no CLIENTE key, while Cliente 15 adds
            // CLIENTE = 15; Estado follows the same rule.
            if (filter.Cliente != 0)
                filtros.Add("CLIENTE", filter.Cliente);

            if (filter.Estado != 0)
                filtros.Add("ESTADO", filter.Estado);

            // The date range and code list are always sent, even when the dates were left at their
            // defaults.
            filtros.Add("DESDE", filter.Desde);
            filtros.Add("HASTA", filter.Hasta);
            filtros.Add("FILTROCOM", filtroCom);
            

            // agrego el nro de pagina
            var Pedidos = await ProductoService.ConsultarPedidosWebAsync(filtros, filtroCom, nroPagina, nRegistros);

            PedidosFiltrados = new List<Pedido>();

            PedidosFiltrados = Pedidos;
        }

        /// <summary>
        /// Only the "Imprimir" text triggers any action; any other button text is ignored.
        /// </summary>
        private async Task BtnClicked((Pedido pedido, string txtClicked) args)
        {
            var txtClicked = args.txtClicked;
            var pedido = args.pedido;

            if (txtClicked == "Imprimir")
            {
                // Hides the grid and forces a render before the print work starts.
                IsPrinting = true;
                StateHasChanged();

                try
                {
                    // ImprimirComprobante is synchronous, so it runs on the thread pool to keep
                    // the circuit responsive.
                    reporte = await Task.Run(() =>  ImpresionService.ImprimirComprobante(pedido));
                    // forceLoad false keeps client-side navigation inside the same circuit instead
                    // of reloading the page.
                    Navigation.NavigateTo("/reportViewer", forceLoad: false);
                }
                finally
                {
                    // Runs whether printing succeeds or throws, so the grid comes back; an
                    // exception still propagates after this block.
                    IsPrinting = false;
                    StateHasChanged();
                }                
            }
        }

        /// <summary>
        /// Attribute whose Mode property returns RenderMode.InteractiveServer.
        /// </summary>
        private sealed class InteractiveServerRenderModeAttribute : RenderModeAttribute
        {
            public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
        }
    }
}
