/*
 * Renders one page of products either as responsive cards or as a grid, chosen by dataDisplayMode,
 * with previous and next buttons underneath. The product list comes from the parent as a
 * parameter, and the component never loads data itself. While the list is null it shows a progress
 * ring. The paging buttons only change nroPagina and send the page number and page size through
 * OnChangePageClicked. The parent is expected to fetch and pass in the new list.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Comunes.Models.Stock;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Components;
using Icons = Microsoft.FluentUI.AspNetCore.Components.Icons;

namespace SabioWeb.Components.Pages.B2B
{
    public class CatalogoSearch : ComponentBase
    {
        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            // Null means the list has not been supplied yet. An empty list still takes the card or
            // grid branch and renders no items.
            if (ProductosFiltrados == null)
            {
                builder.OpenComponent<FluentProgressRing>(0);
                builder.AddComponentParameter(1, "Visible", true);
                builder.CloseComponent();
            }
            else if (dataDisplayMode == DataDisplayMode.CardMode)
            {
                builder.OpenComponent<FluentGrid>(2);
                builder.AddComponentParameter(3, "Spacing", 1);
                builder.AddComponentParameter(4, "AdaptiveRendering", true);
                builder.AddComponentParameter(5, "Justify", JustifyContent.FlexStart);
                builder.AddAttribute(6, "ChildContent", (RenderFragment)(grid =>
                {
                    // The foreach variable is new on each iteration, so each card's fragment
                    // captures its own product.
                    foreach (Producto prod in ProductosFiltrados)
                    {
                        grid.OpenComponent<FluentGridItem>(7);
                        // Out of 12 columns per row, this gives one card per row on xs, two on sm,
                        // three on md and four on lg and xl.
                        grid.AddComponentParameter(8, "xs", (int?)12);
                        grid.AddComponentParameter(9, "sm", (int?)6);
                        grid.AddComponentParameter(10, "md", (int?)4);
                        grid.AddComponentParameter(11, "lg", (int?)3);
                        grid.AddComponentParameter(12, "xl", (int?)3);
                        grid.AddComponentParameter(13, "Gap", "2");
                        grid.AddAttribute(14, "ChildContent", (RenderFragment)(gridItem =>
                        {
                            gridItem.OpenComponent<ProductCard>(15);
                            gridItem.AddComponentParameter(16, "producto", prod);
                            gridItem.AddComponentParameter(17, "idToolTip", prod.CODART);
                            // Lets Blazor match each card to its product code between renders
                            // instead of by position, so a card keeps its state when the page's
                            // order changes.
                            gridItem.SetKey(prod.CODART);
                            gridItem.CloseComponent();
                        }));
                        grid.CloseComponent();
                    }
                }));
                builder.CloseComponent();
            }
            else
            {
                // In grid mode no button callback is passed, so the grid only displays the
                // products.
                builder.OpenComponent<SabioGrilla<Producto>>(18);
                builder.AddComponentParameter(19, "Modelos", (IEnumerable<Producto>)ProductosFiltrados);
                builder.AddComponentRenderMode(RenderMode.InteractiveServer);
                builder.CloseComponent();
            }

            builder.OpenComponent<FluentStack>(20);
            builder.AddComponentParameter(21, "Orientation", Orientation.Horizontal);
            builder.AddComponentParameter(22, "HorizontalAlignment", HorizontalAlignment.Center);
            builder.AddComponentParameter(23, "style", "margin: 20px");
            builder.AddAttribute(24, "ChildContent", (RenderFragment)(stack =>
            {
                // A null list counts as zero, so both buttons still render while the progress ring
                // is shown.
                int cantidad = ProductosFiltrados?.Count ?? 0;

                stack.OpenComponent<FluentButton>(25);
                stack.AddComponentParameter(26, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, PreviousPage));
                // Previous is disabled when nroPagina is 0 or the page has no products.
                stack.AddComponentParameter(27, "Disabled", nroPagina == 0 || cantidad == 0);
                stack.AddComponentParameter(28, "IconStart", (Icon)new Icons.Regular.Size32.ArrowLeft());
                stack.CloseComponent();

                stack.OpenComponent<FluentButton>(29);
                stack.AddComponentParameter(30, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, NextPage));
                // A short page is taken as the last one. With nRegistros 100, a page of 37
                // products disables Next. A page of exactly 100 keeps it enabled, even if no more
                // products exist.
                stack.AddComponentParameter(31, "Disabled", cantidad < nRegistros);
                stack.AddComponentParameter(32, "IconStart", (Icon)new Icons.Regular.Size32.ArrowRight());
                stack.CloseComponent();
            }));
            builder.CloseComponent();
        }

        [Inject] private ITiposProductosService TiposProductosService { get; set; } = null!;
        [Inject] private IRubrosService RubrosService { get; set; } = null!;
        [Inject] private IMarcasService MarcasService { get; set; } = null!;
        [Inject] private IPedidosWebService ProductoService { get; set; } = null!;
        [Inject] private SabioWeb.Shared.Services.IconService IconService { get; set; } = null!;
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = null!;
        [Inject] private UserStateService UserStateService { get; set; } = null!;
        [Inject] private SabioWeb.Shared.Services.IAppSettingsService AppSettingsService { get; set; } = null!;
        public enum DataDisplayMode
        {
            CardMode = 1,
            GridMode = 2
        }
        [Parameter]
        public DataDisplayMode dataDisplayMode { get; set; }  = DataDisplayMode.CardMode;
        [Parameter]
        public Dictionary<string, object> filtros { get; set; }
        [Parameter]
        public List<Producto> ProductosFiltrados { get; set; } 
        public string codigo = "";
        /// <summary>
        /// Page size sent with every page change. The page number starts at 1.
        /// </summary>
        public int nRegistros = 100;
        public int nroPagina =1;
        [Parameter]
        public EventCallback<(int pag, int nroRegistros)> OnChangePageClicked { get; set; }
        /// <summary>
        /// Increments with no upper bound. The Next button's disabled state is the only limit.
        /// </summary>
        private async Task NextPage()
        {
            nroPagina++;
            await OnChangePageClicked.InvokeAsync((nroPagina , nRegistros));
        }
        private async Task PreviousPage()
        {
            // Keeps the page at 1 or more. On page 1 the callback still fires, with page 1 again.
            if (nroPagina > 1)
            {
                nroPagina--;
            }
            await OnChangePageClicked.InvokeAsync((nroPagina , nRegistros));
        }
    }
}
