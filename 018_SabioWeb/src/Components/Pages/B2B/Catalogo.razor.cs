/*
 * Renders the product catalogue page as a hand-built render tree. The page has a collapsible
 * filter panel with category, type and brand pickers, two flag switches and search and clear
 * buttons, followed by a product panel with a free-text search box and a result area. After the
 * first render the component loads the three lookup lists and runs a first search. Every later
 * search goes through EjecutarBusqueda, which turns the shared ModelFilter and SearchValue into a
 * key/value filter dictionary and asks the product service for one page. The render methods read
 * Loading, the result list and filtros to choose between a spinner, an empty message and the
 * CatalogoSearch grid, which reports page changes back through ChangePageClicked.
 */
using Comunes.Models;
using Comunes.Models.Stock;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Forms;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Components;
using SabioWeb.Shared.Services;
using System.Linq.Expressions;
using System.Reflection;
using Size24 = Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24;

namespace SabioWeb.Components.Pages.B2B
{
    /// <summary>
    /// Served at /catalogo and run interactively on the server through the nested attribute
    /// declared at the end of the class, so the event callbacks below execute on the server
    /// circuit.
    /// </summary>
    [Route("/catalogo")]
    [Catalogo.RenderModeInteractiveServer]
    public class Catalogo : ComponentBase
    {
        /// <summary>
        /// Filter criteria sent to the product service, rebuilt from scratch on each search. The
        /// same dictionary instance is passed to CatalogoSearch as a parameter, so clearing or
        /// refilling it here also changes what that component holds.
        /// </summary>
        private Dictionary<string, object> filtros = new();

        [Inject]
        private ITiposProductosService TiposProductosService { get; set; }
        [Inject]
        private IRubrosService RubrosService { get; set; }
        [Inject]
        private IMarcasService MarcasService { get; set; }

        /// <summary>
        /// Source of the product pages; only ObtenerProductosAsync is called on it here.
        /// </summary>
        [Inject]
        private IPedidosWebService ProductoService { get; set; }
        [Inject]
        private IconService IconService { get; set; }
        [Inject]
        private EntornoFactoryService EntornoFactoryService { get; set; }

        [Inject]
        private UserStateService UserStateService { get; set; }

        [Inject]
        private IAppSettingsService AppSettingsService { get; set; }

        /// <summary>
        /// Filter state handed to the finder and switch components through CascadingValue;
        /// EjecutarBusqueda reads Rubro, Tipo, Marca, EnOferta and EnLiquidacion from this same
        /// object. LimpiarFiltros swaps in a new instance rather than resetting fields, and the
        /// next render cascades that new object.
        /// </summary>
        public MELLADORCatalogoFilter ModelFilter = new();
        /// <summary>
        /// Lookup lists for the three finders, empty until OnAfterRenderAsync loads them after the
        /// first render.
        /// </summary>
        private IEnumerable<Marca> marcas = [];
        private IEnumerable<Rubro> rubros = [];
        private IEnumerable<TipoProducto> tipos = [];

        /// <summary>
        /// Current page of results, replaced wholesale by each successful search and left as it was
        /// when the service call throws.
        /// </summary>
        private List<Producto> ProductosFiltrados = new List<Producto>();
        public CatalogoSearch.DataDisplayMode dataDisplayMode = CatalogoSearch.DataDisplayMode.CardMode;

        /// <summary>
        /// Paging state: page 1 of 100 rows until CatalogoSearch reports a change through
        /// ChangePageClicked.
        /// </summary>
        private int nroPagina = 1;
        private int nRegistros = 100;

        private string SearchValue { get; set; } = "";


        /// <summary>
        /// True while a search is running; RenderProductos shows the spinner instead of any results
        /// while it is set.
        /// </summary>
        private bool Loading = false;

        private bool _enOferta = false;
        private bool _enLiquidacion = false;

        /// <summary>
        /// Keeps the two flags mutually exclusive. Setting true clears _enLiquidacion, so with
        /// EnLiquidacion true, assigning EnOferta = true leaves only EnOferta true. Setting false
        /// clears just this flag.
        /// </summary>
        private bool EnOferta
        {
            get => _enOferta;
            set
            {
                if (value)
                {
                    _enLiquidacion = false;
                }

                _enOferta = value;
            }
        }

        /// <summary>
        /// Mirror of EnOferta: setting true turns _enOferta off, and setting false touches nothing
        /// else.
        /// </summary>
        private bool EnLiquidacion
        {
            get => _enLiquidacion;
            set
            {
                if (value)
                {
                    _enOferta = false;
                }

                _enLiquidacion = value;
            }
        }




        /// <summary>
        /// Raises Loading and re-renders first so the spinner appears before the await, then builds
        /// filtros and fetches the page. For example, Rubro 5, Tipo 0, Marca null, EnOferta true
        /// and SearchValue "tornillo" give {RUBRO: "5", ENOFER: true, DESCRI: "tornillo"}; Tipo 0
        /// and a null Marca add nothing. Identifiers go in as strings and the two flags as
        /// booleans.
        /// </summary>
        public async Task EjecutarBusqueda()
        {
            Loading = true;
            StateHasChanged();

            try
            {
                //Carga de filtros
                filtros.Clear();

                // Zero and null both mean no selection for the three identifiers, so only positive
                // values become filters.
                if (ModelFilter.Rubro != null)
                {
                    if (ModelFilter.Rubro > 0)
                    {
                        filtros.Add("RUBRO", ModelFilter.Rubro.ToString()!);
                    }
                }

                if (ModelFilter.Tipo != null)
                {
                    if (ModelFilter.Tipo > 0)
                    {
                        filtros.Add("TIPPRO", ModelFilter.Tipo.ToString()!);
                    }
                }

                if (ModelFilter.Marca != null)
                {
                    if (ModelFilter.Marca > 0)
                    {
                        filtros.Add("MARCA", ModelFilter.Marca.ToString()!);
                    }
                }

                // Flags are added only when true; a false flag is simply absent rather than sent
                // as false.
                if (ModelFilter.EnOferta)
                {
                    filtros.Add("ENOFER", ModelFilter.EnOferta);
                }

                if (ModelFilter.EnLiquidacion)
                {
                    filtros.Add("ENLIQ", ModelFilter.EnLiquidacion);
                }

                // Exact comparison with the empty string, so text made only of spaces is still
                // sent as DESCRI.
                if (SearchValue != "")
                {
                    filtros.Add("DESCRI", SearchValue);
                }

                // nroPagina and nRegistros keep whatever ChangePageClicked last set. The search
                // button and the search box set nroPagina back to 1 before calling here.
                ProductosFiltrados = await ProductoService.ObtenerProductosAsync(filtros, nroPagina, nRegistros);

            }
            catch (Exception ex)
            {
                // A failed call only writes the message to the console. ProductosFiltrados keeps
                // the previous page and nothing about the failure is shown on the page.
                Console.WriteLine(ex.Message);
            }
            finally
            {
                // Runs on success and failure alike so the spinner is always taken down. This
                // second StateHasChanged renders either the results or the empty message.
                Loading = false;
                StateHasChanged();
            }
        }

        /// <summary>
        /// Resets every criterion without searching again, so the listed products stay as they were
        /// until Buscar or the search box starts a new search. Because filtros is the dictionary
        /// handed to CatalogoSearch, that component's copy is emptied at once as well.
        /// </summary>
        private void LimpiarFiltros()
        {
            ModelFilter = new MELLADORCatalogoFilter();
            filtros.Clear();
            SearchValue = ""; ;
            EnOferta = false;
            EnLiquidacion = false;
        }


        /// <summary>
        /// Lookups load only after the first render, and until then the page shows the empty-result
        /// message, because Loading is still false and the list is empty. The three calls run one
        /// after another with no StateHasChanged right after them; the finders pick up the loaded
        /// lists on the re-render that EjecutarBusqueda triggers.
        /// </summary>
        protected override async Task OnAfterRenderAsync(bool firstRender)
        {
            if (firstRender)
            {
                marcas = await MarcasService.ObtenerMarcasAsync();
                rubros = await RubrosService.ObtenerRubrosAsync();
                tipos = await TiposProductosService.ObtenerTiposProductosAsync();

                await EjecutarBusqueda();
            }
        }

        /// <summary>
        /// Builds a finder data source keyed by the number as text. ToDictionary throws if two
        /// entries share a Numero, which would fail the render. It is recomputed on every render of
        /// the filter panel.
        /// </summary>
        private Dictionary<string, string> GetRubrosDictionary()
        {
            return rubros.ToDictionary(e => e.Numero.ToString()!, e => e.Nombre!);
        }
        /// <summary>
        /// Same shape as GetRubrosDictionary, over tipos.
        /// </summary>
        private Dictionary<string, string> GetTiposDictionary()
        {
            return tipos.ToDictionary(e => e.Numero.ToString()!, e => e.Nombre!);
        }
        /// <summary>
        /// Same shape as GetRubrosDictionary, over marcas.
        /// </summary>
        private Dictionary<string, string> GetMarcasDictionary()
        {
            return marcas.ToDictionary(e => e.Numero.ToString()!, e => e.Nombre!);
        }

        /// <summary>
        /// Callback from CatalogoSearch carrying the requested page and page size. For example, (3,
        /// 50) fetches page 3 with 50 rows, using the filtros built by the last search's criteria
        /// rebuilt from the current ModelFilter.
        /// </summary>
        private async Task ChangePageClicked((int nroPagina, int nRegistros) args)
        {
            nroPagina = args.nroPagina;
            nRegistros = args.nRegistros;
            await EjecutarBusqueda();
            return;
        }

        /// <summary>
        /// Hand-written render tree. The sequence numbers are fixed literals so Blazor's diffing
        /// can match frames between renders, and they must stay unique and unchanged per builder
        /// when editing. Two full-width grid rows hold the filter panel and the product panel.
        /// </summary>
        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            builder.AddMarkupContent(0, "<h3>Catálogo de Productos</h3>\r\n\r\n");

            builder.OpenComponent<FluentGrid>(1);
            builder.AddComponentParameter(2, "Spacing", 1);
            builder.AddComponentParameter(3, "AdaptiveRendering", true);
            builder.AddComponentParameter(4, "ChildContent", (RenderFragment)(grid =>
            {
                grid.OpenComponent<FluentGridItem>(5);
                grid.AddComponentParameter(6, "xs", (int?)12);
                grid.AddComponentParameter(7, "sm", (int?)12);
                grid.AddComponentParameter(8, "md", (int?)12);
                grid.AddComponentParameter(9, "lg", (int?)12);
                grid.AddComponentParameter(10, "xl", (int?)12);
                grid.AddComponentParameter(11, "ChildContent", (RenderFragment)RenderFiltros);
                grid.CloseComponent();

                grid.OpenComponent<FluentGridItem>(12);
                grid.AddComponentParameter(13, "xs", (int?)12);
                grid.AddComponentParameter(14, "sm", (int?)12);
                grid.AddComponentParameter(15, "md", (int?)12);
                grid.AddComponentParameter(16, "lg", (int?)12);
                grid.AddComponentParameter(17, "xl", (int?)12);
                grid.AddComponentParameter(18, "ChildContent", (RenderFragment)RenderProductos);
                grid.CloseComponent();
            }));
            builder.AddComponentRenderMode(RenderMode.InteractiveServer);
            builder.CloseComponent();
        }

        /// <summary>
        /// Builds the expanded filter accordion: three finders, the two switches and the two
        /// buttons, all inside one grid with spacing 2.
        /// </summary>
        private void RenderFiltros(RenderTreeBuilder builder)
        {
            builder.OpenComponent<FluentAccordion>(0);
            builder.AddComponentParameter(1, "ChildContent", (RenderFragment)(accordion =>
            {
                accordion.OpenComponent<FluentAccordionItem>(2);
                accordion.AddComponentParameter(3, "Expanded", true);
                accordion.AddComponentParameter(4, "HeadingTemplate", (RenderFragment)(heading =>
                {
                    heading.OpenComponent<FluentStack>(5);
                    heading.AddComponentParameter(6, "Orientation", Orientation.Horizontal);
                    heading.AddComponentParameter(7, "VerticalAlignment", VerticalAlignment.Center);
                    heading.AddComponentParameter(8, "ChildContent", (RenderFragment)(stack =>
                    {
                        stack.OpenComponent<FluentIcon<Size24.Filter>>(9);
                        stack.AddComponentParameter(10, "Value", new Size24.Filter());
                        stack.AddComponentParameter(11, "Color", (Color?)Color.Accent);
                        stack.CloseComponent();
                        stack.AddMarkupContent(12, "<h4 style=\"margin: 0 0 0 8px;\">Filtros</h4>");
                    }));
                    heading.CloseComponent();
                }));
                accordion.AddComponentParameter(13, "ChildContent", (RenderFragment)(content =>
                {
                    content.OpenElement(14, "div");
                    content.AddAttribute(15, "style", "padding: 12px; background-color: #f9f9f9; border-radius: 4px;");
                    content.OpenComponent<FluentGrid>(16);
                    content.AddComponentParameter(17, "Spacing", 2);
                    content.AddComponentParameter(18, "AdaptiveRendering", true);
                    content.AddComponentParameter(19, "ChildContent", (RenderFragment)(grid =>
                    {
                        // Each finder gets its own region sequence (20, 21, 22), so RenderFinder
                        // can reuse the same inner numbering for all three calls.
                        RenderFinder(grid, 20, "Seleccione un rubro...", "Rubro", GetRubrosDictionary());
                        RenderFinder(grid, 21, "Seleccione un tipo...", "Tipo", GetTiposDictionary());
                        RenderFinder(grid, 22, "Seleccione una marca...", "Marca", GetMarcasDictionary());

                        grid.OpenComponent<FluentGridItem>(23);
                        grid.AddComponentParameter(24, "xs", (int?)12);
                        grid.AddComponentParameter(25, "sm", (int?)6);
                        grid.AddComponentParameter(26, "md", (int?)6);
                        grid.AddComponentParameter(27, "lg", (int?)6);
                        grid.AddComponentParameter(28, "xl", (int?)6);
                        grid.AddComponentParameter(29, "ChildContent", (RenderFragment)(item =>
                        {
                            // The switches receive ModelFilter by cascade and the property to work
                            // on by reflection. The names passed to GetProperty must match
                            // MELLADORCatalogoFilter properties, because GetProperty returns null
                            // for an unknown name.
                            item.OpenComponent<CascadingValue<MELLADORCatalogoFilter>>(30);
                            item.AddComponentParameter(31, "Value", ModelFilter);
                            item.AddComponentParameter(32, "ChildContent", (RenderFragment)(cascade =>
                            {
                                cascade.OpenComponent<FluentStack>(33);
                                cascade.AddComponentParameter(34, "Orientation", Orientation.Horizontal);
                                cascade.AddComponentParameter(35, "VerticalAlignment", VerticalAlignment.Center);
                                cascade.AddComponentParameter(36, "Style", "margin-bottom: 16px; gap: 24px;");
                                cascade.AddComponentParameter(37, "ChildContent", (RenderFragment)(stack =>
                                {
                                    stack.OpenElement(38, "div");
                                    stack.AddAttribute(39, "style", "display: flex; align-items: center;");
                                    stack.OpenComponent<SabioSwitch<MELLADORCatalogoFilter>>(40);
                                    stack.AddComponentParameter(41, "Property", typeof(MELLADORCatalogoFilter).GetProperty("EnOferta"));
                                    stack.CloseComponent();
                                    stack.CloseElement();

                                    stack.OpenElement(42, "div");
                                    stack.AddAttribute(43, "style", "display: flex; align-items: center;");
                                    stack.OpenComponent<SabioSwitch<MELLADORCatalogoFilter>>(44);
                                    stack.AddComponentParameter(45, "Property", typeof(MELLADORCatalogoFilter).GetProperty("EnLiquidacion"));
                                    stack.CloseComponent();
                                    stack.CloseElement();
                                }));
                                cascade.CloseComponent();
                            }));
                            item.CloseComponent();
                        }));
                        grid.CloseComponent();

                        grid.OpenComponent<FluentGridItem>(46);
                        grid.AddComponentParameter(47, "xs", (int?)12);
                        grid.AddComponentParameter(48, "sm", (int?)6);
                        grid.AddComponentParameter(49, "md", (int?)6);
                        grid.AddComponentParameter(50, "lg", (int?)6);
                        grid.AddComponentParameter(51, "xl", (int?)6);
                        grid.AddComponentParameter(52, "ChildContent", (RenderFragment)(item =>
                        {
                            item.OpenComponent<FluentStack>(53);
                            item.AddComponentParameter(54, "Orientation", Orientation.Horizontal);
                            item.AddComponentParameter(55, "VerticalAlignment", VerticalAlignment.Center);
                            item.AddComponentParameter(56, "Style", "margin-bottom: 16px; gap: 12px; justify-content: flex-end;");
                            item.AddComponentParameter(57, "ChildContent", (RenderFragment)(stack =>
                            {
                                stack.OpenComponent<FluentButton>(58);
                                // The search button goes back to page 1 and keeps the current page
                                // size.
                                stack.AddComponentParameter(59, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, (Func<Task>)(async () =>
                                {
                                    nroPagina = 1;
                                    await EjecutarBusqueda();
                                })));
                                stack.AddComponentParameter(60, "IconStart", (Icon)new Size24.Search());
                                stack.AddComponentParameter(61, "Appearance", (Appearance?)Appearance.Accent);
                                stack.AddComponentParameter(62, "ChildContent", (RenderFragment)(button => button.AddContent(63, "Buscar")));
                                stack.CloseComponent();

                                stack.OpenComponent<FluentButton>(64);
                                // Only clears the criteria; no search follows, as LimpiarFiltros
                                // shows.
                                stack.AddComponentParameter(65, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, LimpiarFiltros));
                                stack.AddComponentParameter(66, "IconStart", (Icon)new Size24.Eraser());
                                stack.AddComponentParameter(67, "ChildContent", (RenderFragment)(button => button.AddContent(68, "Limpiar Filtros")));
                                stack.CloseComponent();
                            }));
                            item.CloseComponent();
                        }));
                        grid.CloseComponent();
                    }));
                    content.CloseComponent();
                    content.CloseElement();
                }));
                accordion.CloseComponent();
            }));
            builder.CloseComponent();
        }

        /// <summary>
        /// Wraps one SabioFinder in a grid cell that is a third of the width from sm upward and
        /// full width on xs. OpenRegion gives the inner frames a numbering space of their own, so
        /// the literals 0 to 15 repeat safely for each call. The three callers pass Rubro, Tipo and
        /// Marca, the properties that EjecutarBusqueda turns into filters.
        /// </summary>
        private void RenderFinder(RenderTreeBuilder builder, int sequence, string placeholder, string propertyName, Dictionary<string, string> dataSource)
        {
            builder.OpenRegion(sequence);
            builder.OpenComponent<FluentGridItem>(0);
            builder.AddComponentParameter(1, "xs", (int?)12);
            builder.AddComponentParameter(2, "sm", (int?)4);
            builder.AddComponentParameter(3, "md", (int?)4);
            builder.AddComponentParameter(4, "lg", (int?)4);
            builder.AddComponentParameter(5, "xl", (int?)4);
            builder.AddComponentParameter(6, "ChildContent", (RenderFragment)(item =>
            {
                item.OpenElement(7, "div");
                item.AddAttribute(8, "style", "margin-bottom: 16px;");
                item.OpenComponent<CascadingValue<MELLADORCatalogoFilter>>(9);
                item.AddComponentParameter(10, "Value", ModelFilter);
                item.AddComponentParameter(11, "ChildContent", (RenderFragment)(cascade =>
                {
                    cascade.OpenComponent<SabioFinder<MELLADORCatalogoFilter>>(12);
                    cascade.AddComponentParameter(13, "Placeholder", placeholder);
                    cascade.AddComponentParameter(14, "Property", typeof(MELLADORCatalogoFilter).GetProperty(propertyName));
                    cascade.AddComponentParameter(15, "DataSource", dataSource);
                    cascade.CloseComponent();
                }));
                item.CloseComponent();
                item.CloseElement();
            }));
            builder.CloseComponent();
            builder.CloseRegion();
        }

        /// <summary>
        /// Builds the results accordion: a search box, then exactly one of the spinner, the empty
        /// message or CatalogoSearch. Loading is checked first, then ProductosFiltrados.Count.
        /// </summary>
        private void RenderProductos(RenderTreeBuilder builder)
        {
            builder.OpenComponent<FluentAccordion>(0);
            builder.AddComponentParameter(1, "ChildContent", (RenderFragment)(accordion =>
            {
                accordion.OpenComponent<FluentAccordionItem>(2);
                accordion.AddComponentParameter(3, "Expanded", true);
                accordion.AddComponentParameter(4, "HeadingTemplate", (RenderFragment)(heading =>
                {
                    heading.OpenComponent<FluentStack>(5);
                    heading.AddComponentParameter(6, "Orientation", Orientation.Horizontal);
                    heading.AddComponentParameter(7, "VerticalAlignment", VerticalAlignment.Top);
                    heading.AddComponentParameter(8, "ChildContent", (RenderFragment)(stack =>
                    {
                        stack.OpenComponent<FluentIcon<Size24.Cart>>(9);
                        stack.AddComponentParameter(10, "Value", new Size24.Cart());
                        stack.AddComponentParameter(11, "Color", (Color?)Color.Accent);
                        stack.CloseComponent();
                        stack.AddMarkupContent(12, "<h4>Productos</h4>");
                    }));
                    heading.CloseComponent();
                }));
                accordion.AddComponentParameter(13, "ChildContent", (RenderFragment)(content =>
                {
                    content.OpenComponent<FluentStack>(14);
                    content.AddComponentParameter(15, "Orientation", Orientation.Horizontal);
                    content.AddComponentParameter(16, "Style", "margin: 5px");
                    content.AddComponentParameter(17, "ChildContent", (RenderFragment)(stack =>
                    {
                        stack.OpenComponent<FluentSearch>(18);
                        stack.AddComponentParameter(19, "Placeholder", "Buscar por código, descripción o marca...");
                        stack.AddComponentParameter(20, "style", "width: 100%; margin: 5px");
                        stack.AddComponentParameter(21, "Value", SearchValue);
                        // Each reported change of the text sets SearchValue, goes back to page 1
                        // and searches at once. ValueExpression is supplied alongside Value and
                        // ValueChanged, as Blazor input components expect for binding.
                        stack.AddComponentParameter(22, "ValueChanged", EventCallback.Factory.Create<string>(this, async (string value) =>
                        {
                            SearchValue = value;
                            nroPagina = 1;
                            await EjecutarBusqueda();
                        }));
                        stack.AddComponentParameter(23, "ValueExpression", (Expression<Func<string>>)(() => SearchValue));
                        stack.CloseComponent();
                    }));
                    content.CloseComponent();

                    // The three branches use separate sequence ranges (24 to 34, 35 to 47, 48 to
                    // 51), so a change of state replaces the content instead of patching it.
                    if (Loading)
                    {
                        content.OpenElement(24, "div");
                        content.AddAttribute(25, "style", "display: flex; justify-content: center; align-items: center; min-height: 300px; width: 100%;");
                        content.OpenComponent<FluentStack>(26);
                        content.AddComponentParameter(27, "Orientation", Orientation.Vertical);
                        content.AddComponentParameter(28, "VerticalAlignment", VerticalAlignment.Center);
                        content.AddComponentParameter(29, "HorizontalAlignment", HorizontalAlignment.Center);
                        content.AddComponentParameter(30, "Style", "text-align: center; padding: 20px;");
                        content.AddComponentParameter(31, "ChildContent", (RenderFragment)(stack =>
                        {
                            stack.OpenComponent<FluentProgressRing>(32);
                            stack.AddComponentParameter(33, "Style", "width: 48px; height: 48px; margin: 0 auto 16px auto;");
                            stack.CloseComponent();
                            stack.AddMarkupContent(34, "<span style=\"color: var(--neutral-foreground-rest); font-size: 16px;\">Cargando productos...</span>");
                        }));
                        content.CloseComponent();
                        content.CloseElement();
                    }
                    else if (ProductosFiltrados.Count == 0)
                    {
                        content.OpenElement(35, "div");
                        content.AddAttribute(36, "style", "display: flex; justify-content: center; align-items: center; min-height: 300px; width: 100%;");
                        content.OpenComponent<FluentStack>(37);
                        content.AddComponentParameter(38, "Orientation", Orientation.Vertical);
                        content.AddComponentParameter(39, "VerticalAlignment", VerticalAlignment.Center);
                        content.AddComponentParameter(40, "HorizontalAlignment", HorizontalAlignment.Center);
                        content.AddComponentParameter(41, "Style", "text-align: center; padding: 20px;");
                        content.AddComponentParameter(42, "ChildContent", (RenderFragment)(stack =>
                        {
                            stack.OpenComponent<FluentIcon<Size24.DocumentSearch>>(43);
                            stack.AddComponentParameter(44, "Value", new Size24.DocumentSearch());
                            stack.AddComponentParameter(45, "Style", "width: 64px; height: 64px; margin: 0 auto 16px auto; color: var(--neutral-foreground-hint);");
                            stack.CloseComponent();
                            stack.AddMarkupContent(46, "<span style=\"color: var(--neutral-foreground-rest); font-size: 18px; font-weight: 500; margin-bottom: 8px;\">No se encontraron productos</span>\r\n                                    ");
                            stack.AddMarkupContent(47, "<span style=\"color: var(--neutral-foreground-hint); font-size: 14px;\">Intente con diferentes criterios de búsqueda</span>");
                        }));
                        content.CloseComponent();
                        content.CloseElement();
                    }
                    else
                    {
                        // Passes the live result list, the filter dictionary and the page
                        // callback. CatalogoSearch is mounted only while there is at least one
                        // product, so a search that returns nothing removes it from the page.
                        content.OpenComponent<CatalogoSearch>(48);
                        content.AddComponentParameter(49, "ProductosFiltrados", ProductosFiltrados);
                        content.AddComponentParameter(50, "filtros", filtros);
                        content.AddComponentParameter(51, "OnChangePageClicked", EventCallback.Factory.Create<(int, int)>(this, ChangePageClicked));
                        content.AddComponentRenderMode(RenderMode.InteractiveServer);
                        content.CloseComponent();
                    }
                }));
                accordion.CloseComponent();
            }));
            builder.CloseComponent();
        }

        /// <summary>
        /// Attribute that fixes the page's render mode to InteractiveServer; it is applied to
        /// Catalogo above.
        /// </summary>
        private sealed class RenderModeInteractiveServerAttribute : RenderModeAttribute
        {
            public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
        }
    }
}
