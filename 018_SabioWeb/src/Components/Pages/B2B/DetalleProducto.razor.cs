/*
 * Blazor page that shows one product, chosen by the product code in the route, and lets the user
 * add it to the cart. On initialization it looks up products filtered by that code and keeps the
 * first match. It then builds the image URL from the API base address, the user's alias and the
 * product's image number. Next it loads the brand, category and type records that the product's
 * numeric fields point to. A loading flag is raised before the lookups and cleared afterwards,
 * with a re-render requested each time.
 */
using Comunes.Helpers;
using Comunes.Models.Stock;
using Microsoft.AspNetCore.Components;
using Microsoft.FluentUI.AspNetCore.Components;
using static Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using System;
using System.Collections.Generic;
using System.Dynamic;
using System.Linq.Expressions;
using System.Net.Http;
using System.Net.Http.Json;
using System.Runtime.CompilerServices;
using System.Threading.Tasks;

namespace SabioWeb.Components.Pages.B2B
{
    [Route("/detalleproducto/{codart}")]
    public partial class DetalleProducto : ComponentBase
    {
        [Inject] private NavigationManager Navigation { get; set; }
        [Inject] private ITiposProductosService TiposProductosService { get; set; }
        [Inject] private IRubrosService RubrosService { get; set; }
        [Inject] private IMarcasService MarcasService { get; set; }
        [Inject] private IPedidosWebService ProductoService { get; set; }
        [Inject] private IconService IconService { get; set; }
        [Inject] private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject] private UserStateService UserStateService { get; set; }
        [Inject] private SabioWeb.Shared.Services.IAppSettingsService AppSettingsService { get; set; }
        [Inject] private IPedidosWebService PedidosService { get; set; }
        [Inject] private IToastService ToastService { get; set; }

        /// <summary>
        /// Filled from the {codart} route segment. It is used as the value of the CODART filter
        /// when the product is loaded.
        /// </summary>
        [Parameter]
        public string codart { get; set; } = "";

        /// <summary>
        /// Stays null when no product matches or the load throws, and AgregarAlCarrito then does
        /// nothing.
        /// </summary>
        private Producto producto;
        private string URLIMG = "";
        private bool Loading = true;
        private bool isImageLoading = true;
        private int cantidad = 1;
        /// <summary>
        /// These start as empty instances and are replaced only after a product is found.
        /// </summary>
        private Marca marca = new Marca();
        private Rubro rubro = new Rubro();
        private TipoProducto tipo = new TipoProducto();

        protected override async Task OnInitializedAsync()
        {
            await LoadProductData();
        }

        private async Task LoadProductData()
        {
            // The re-render is requested before the first await so the loading state is applied
            // while the lookups run.
            Loading = true;
            StateHasChanged();

            try
            {
                filtros = new Dictionary<string, dynamic> { { "CODART", codart } };

                List<Producto> dataGrids;
                dataGrids = await ProductoService.ObtenerProductosAsync(filtros, 0, 100);
                // The null-conditional check sends both a null list and an empty list past this
                // block, leaving producto unset.
                if (dataGrids?.Count > 0)
                {
                    // Si solo queremos obtener un producto, tomamos el primero
                    producto = dataGrids[0];

                    if (producto != null)
                    {
                        // Configurar la URL de la imagen
                        URLIMG = new Uri(new Uri(AppSettingsService.GetAppSettings().Settings.URLAPI), $"{UserStateService.User.Alias}/imagenes/{producto.NUMIMG}.jpg").ToString();

                        // Cargar datos relacionados
                        marca = await MarcasService.ObtenerMarcaAsync("NUMERO = " + producto?.MARCA);
                        rubro = await RubrosService.ObtenerRubroAsync("NUMERO = " + producto?.RUBRO);
                        tipo = await TiposProductosService.ObtenerTipoProductoAsync("NUMERO = " + producto?.TIPPRO);
                    }
                }

            }
            catch (Exception ex)
            {
                // Failures are only written to standard error, and the finally block still clears
                // Loading.
                Console.Error.WriteLine("Error loading product: " + ex.Message);
            }
            finally
            {
                Loading = false;
                StateHasChanged();
            }
        }

        private async Task AgregarAlCarrito()
        {
            if (producto == null) return;

            // A quantity of zero or less shows a warning toast and adds nothing.
            if (cantidad > 0)
            {
                await Task.Run(() =>
                {
                    PedidosService.AgregarProductosAlCarritoAsync(producto.CODART, cantidad);
                });

                // Mostrar confirmación
                ToastService.ShowSuccess("Producto agregado al carrito", 2000);
            }
            else
            {
                ToastService.ShowWarning("Ingrese una cantidad válida", 2000);
            }
        }

        private bool IsNoImage = false;

        private void ImageLoaded()
        {
            isImageLoading = false;
            IsNoImage = false;
            StateHasChanged();
        }

        /// <summary>
        /// Ends the image loading state and sets IsNoImage, where ImageLoaded clears it instead.
        /// </summary>
        private void ImageLoadError()
        {
            isImageLoading = false;
            IsNoImage = true;
            StateHasChanged();
        }

        private void GoBack()
        {
            // Always goes to the catalog route rather than back through browser history.
            Navigation.NavigateTo("/catalogo");
        }

        private Dictionary<string, object> filtros;


        private string activeBreakpoint;
    }
}
