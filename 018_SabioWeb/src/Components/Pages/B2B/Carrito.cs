/*
 * Shows the user's shopping cart as a grid with a cost total, and lets the user remove one item,
 * empty the cart or send the order. OnInitialized loads the cart once from the order service into
 * ProductosFiltrados and builds TextoAdicional. The render tree passes both to the grid, and the
 * grid's button clicks come back through BtnClicked. Each handler calls the service first, then
 * updates the local list and total itself rather than reloading from the service. It then calls
 * StateHasChanged so the grid re-renders.
 */
using System.Collections.Generic;
using System.Linq;
using Comunes.Models.ZENRIVEX;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Components;
using Icons = Microsoft.FluentUI.AspNetCore.Components.Icons;

namespace SabioWeb.Components.Pages.B2B
{
    /// <summary>
    /// The page answers at /carrito and renders with interactive server mode through the nested
    /// attribute class, so button handlers run on the server.
    /// </summary>
    [Route("/carrito")]
    [Carrito.InteractiveServerRenderModeAttribute]
    public class Carrito : ComponentBase
    {
        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            // Blazor's diffing matches frames between renders by these sequence numbers, so each
            // one must stay fixed to its position in this method. New elements need new unique
            // numbers, not a renumbering.
            builder.AddMarkupContent(0, "<h3>Carrito</h3>\r\n\r\n");
            builder.OpenComponent<FluentGrid>(1);
            builder.AddComponentParameter(2, "Spacing", 1);
            builder.AddComponentParameter(3, "Justify", JustifyContent.FlexStart);
            builder.AddAttribute(4, "ChildContent", (RenderFragment)(grid =>
            {
                grid.OpenComponent<FluentGridItem>(5);
                grid.AddComponentParameter(6, "xs", (int?)12);
                grid.AddComponentParameter(7, "sm", (int?)12);
                grid.AddComponentParameter(8, "md", (int?)12);
                grid.AddComponentParameter(9, "lg", (int?)12);
                grid.AddComponentParameter(10, "xl", (int?)12);
                grid.AddAttribute(11, "ChildContent", (RenderFragment)(gridItem =>
                {
                    gridItem.OpenComponent<SabioGrilla<CarritoModel>>(12);
                    // The grid receives this field's current list, so any replacement of the list
                    // is seen on the next render.
                    gridItem.AddComponentParameter(13, "Modelos", (IEnumerable<CarritoModel>)ProductosFiltrados);
                    // The grid reports which row and which button id was clicked; BtnClicked acts
                    // only on "btnEliminar".
                    gridItem.AddComponentParameter(14, "BtnClicked", EventCallback.Factory.Create<(CarritoModel, string)>(this, BtnClicked));
                    gridItem.AddComponentParameter(15, "AditionalText", TextoAdicional);
                    gridItem.AddComponentRenderMode(RenderMode.InteractiveServer);
                    gridItem.CloseComponent();

                    gridItem.OpenComponent<FluentStack>(16);
                    gridItem.AddComponentParameter(17, "Orientation", Orientation.Horizontal);
                    gridItem.AddComponentParameter(18, "HorizontalAlignment", HorizontalAlignment.Right);
                    gridItem.AddComponentParameter(19, "Spacing", "2");
                    gridItem.AddComponentParameter(20, "Style", "width: 100%; justify-content: flex-end;");
                    gridItem.AddAttribute(21, "ChildContent", (RenderFragment)(stack =>
                    {
                        stack.OpenComponent<FluentButton>(22);
                        stack.AddComponentParameter(23, "Appearance", (Appearance?)Appearance.Accent);
                        stack.AddComponentParameter(24, "IconStart", (Icon)new Icons.Regular.Size24.Send());
                        stack.AddComponentParameter(25, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, EnviarPedido));
                        stack.AddAttribute(26, "ChildContent", (RenderFragment)(content =>
                        {
                            content.AddMarkupContent(27, "<i class=\"fas fa-paper-plane mr-2\"></i> Enviar Pedido");
                        }));
                        stack.CloseComponent();

                        stack.OpenComponent<FluentButton>(28);
                        stack.AddComponentParameter(29, "IconStart", (Icon)new Icons.Regular.Size24.Delete());
                        stack.AddComponentParameter(30, "Appearance", (Appearance?)Appearance.Neutral);
                        stack.AddComponentParameter(31, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, VaciarCarrito));
                        stack.AddAttribute(32, "ChildContent", (RenderFragment)(content =>
                        {
                            content.AddMarkupContent(33, "<i class=\"fas fa-trash-alt mr-2\"></i> Vaciar Carrito");
                        }));
                        stack.CloseComponent();
                    }));
                    gridItem.CloseComponent();
                }));
                grid.CloseComponent();
            }));
            // This render mode applies to the FluentGrid opened at the top of the method, just
            // before it is closed.
            builder.AddComponentRenderMode(RenderMode.InteractiveServer);
            builder.CloseComponent();
        }

        [Inject] private IToastService ToastService { get; set; } = null!;
        [Inject] private IPedidosWebService ProductoService { get; set; } = null!;
        [Inject] private SabioWeb.Shared.Services.IconService IconService { get; set; } = null!;
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = null!;
        [Inject] private UserStateService UserStateService { get; set; } = null!;
        [Inject] private SabioWeb.Shared.Services.IAppSettingsService AppSettingsService { get; set; } = null!;
        private string SearchValue { get; set; } = "";
        private Dictionary<string, object> filtros = null!;
        private List<CarritoModel> ProductosFiltrados = [];
        private string TextoAdicional = "";
        /// <summary>
        /// Passed unchanged to FinalizarPedido. The route template has no placeholder for it.
        /// </summary>
        [Parameter]
        public string Compro { get; set; } = null!;
        protected override void OnInitialized()
        {
            filtros = new Dictionary<string, object>();
            ProductosFiltrados = ProductoService.ObtenerCarritoAsync(filtros);
            // N2 formats the sum with two decimals and current-culture separators. For example,
            // subtotals 10.5 and 4.25 give "Total (costo): 14.75" under a culture that uses a
            // decimal point.
            TextoAdicional = $"Total (costo): {ProductosFiltrados.Sum(x => x.Subtotal):N2}";
        }
        private void BtnClicked((CarritoModel modelo, string btnClickedId) args)
        {
            var producto = args.modelo;
            var btnClickedId = args.btnClickedId;
            if (btnClickedId == "btnEliminar")
            {
                ProductoService.EliminarDeCarrito(producto.CodArt);
                // List.Remove drops the first element equal to producto under CarritoModel's
                // equality. If none matches, the list is unchanged, but the service removal above
                // has already run.
                ProductosFiltrados.Remove(producto);
                // Copies the list into a new instance after the removal, so the grid is given a
                // different list object.
                ProductosFiltrados = ProductosFiltrados.ToList();
                ToastService.ShowInfo("Producto eliminado del carrito", 2000);
                // Calcular Suma por el material sacado
                TextoAdicional = $"Total (costo): {ProductosFiltrados.Sum(x => x.Subtotal):N2}";
                StateHasChanged();
            }
        }
        private void EnviarPedido()
        {
            // The check uses the local list, not the service, so an empty grid blocks sending
            // without a server call.
            if (! ProductosFiltrados.Any())
            {
                ToastService.ShowWarning("El carrito está vacío.", 2000);
                return;
            }

            // The service returns "OK" on success. Any other string is shown as the error text for
            // five seconds. In both cases the local list and total are left as they were.
            var result = ProductoService.FinalizarPedido(this.Compro);
            if (result == "OK")
            {
                ToastService.ShowSuccess("Pedido enviado correctamente", 2000);
            }
            else
            {
                ToastService.ShowError(result,5000);
            }
            
            StateHasChanged();
        }
        private void VaciarCarrito()
        {
            // An empty code is passed to mean the whole cart. TextoAdicional is recomputed here, so
            // the total shown matches the emptied cart.
            ProductoService.EliminarDeCarrito("");
            ProductosFiltrados.Clear();
            // After Clear, a new empty list is assigned so the grid also receives a different
            // instance. The total then formats as 0.00.
            ProductosFiltrados= [];
            TextoAdicional = $"Total (costo): {ProductosFiltrados.Sum(x => x.Subtotal):N2}";
            ToastService.ShowInfo("Carrito vaciado", 2000);
            StateHasChanged();
        }

        /// <summary>
        /// Lets the route-level attribute on the class select InteractiveServer for the whole page.
        /// </summary>
        private sealed class InteractiveServerRenderModeAttribute : RenderModeAttribute
        {
            public override IComponentRenderMode Mode => RenderMode.InteractiveServer;
        }
    }
}
