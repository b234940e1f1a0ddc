/*
 * Code-behind for a Blazor component that shows one product: it works out an image URL for the
 * producto parameter, builds two per-instance element ids, adds the chosen quantity to the cart
 * through the injected order service, and opens the product's detail page. OnParametersSet runs on
 * every parameter update and compares against the cached codart, so the image URL is rebuilt only
 * when a different product arrives. The cart and navigation actions both read producto, and the
 * cart action also reads cantidad, which starts at 1.
 */
using Comunes.Models.Stock;
using BE_Stock;
using SylaVel;
using BE_Mantenimiento;
using SabioWeb.Services;
using Microsoft.AspNetCore.Components;
using Microsoft.JSInterop;
using Blazored.LocalStorage;
using Sistema.BE.Utiles;
using BE_Rentabilidad;
using BE_Clientes;
using BE_Comprobantes;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using Microsoft.AspNetCore.Components.Routing;
using System.Runtime.CompilerServices;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components.Pages.B2B;



    public partial class ProductCard
    {

        #region Parametros del Component
    private string color = "color: blue;";
        #endregion

        #region Variables
    public string Compro = "XXX";
    public string ComproFAC = "FAC"; 
    public int monodroga = 3;
    /// <summary>
    /// Maps upper-case names to TipoPedido values; lookups are case-sensitive with the default
    /// comparer, so "gema" would not match.
    /// </summary>
    private readonly Dictionary<string, TipoPedido> nombreTipoPedidoMap = new()
    {
        { "GEMA", TipoPedido.Gema },
        { "NOVA", TipoPedido.Nova },
        { "FARMA", TipoPedido.Farma }
    };

    #endregion
    
        #region LOGICA USUARIO    
        [Parameter]
        public Producto producto { get; set; }

        [Parameter] public string idToolTip { get; set; }
        private enum TipoPedido
        {
            Gema = 1,
            Nova = 2,
            Farma = 3
        }   

        /// <summary>
        /// Only a positive cantidad reaches the service; zero or a negative value shows a warning
        /// and nothing is sent.
        /// </summary>
        private async Task AgregarAlCarrito()
        {
                if (cantidad > 0)
                {
                    await Task.Run(() =>
                    {
                    PedidosService.AgregarProductosAlCarritoAsync(producto.CODART, cantidad);
                        
                                        
                    });
                        ToastService.ShowSuccess("Producto agregado al carrito", 2000);
                }
                else
                {
                    ToastService.ShowWarning("Ingrese una cantidad válida", 2000);
                }
        }
        [Inject]
        private NavigationManager Navigation { get; set; }
        private void MostrarDetalle()
        {
            // replace: true overwrites the current history entry, so going back skips this page;
            // forceLoad: false keeps routing on the client.
            Navigation.NavigateTo($"/detalleproducto/{producto.CODART}", forceLoad: false, replace: true);
        }
        /// <summary>
        /// Holds the CODART of the last product processed, so unchanged parameters skip recomputing
        /// URLIMG.
        /// </summary>
        private string codart = "";
        private int cantidad = 1;

        #endregion

        #region LOGICA USUARIO
        [Inject]
        private IPedidosWebService PedidosService { get; set; }
        [Inject]
        private IToastService ToastService { get; set; }
        [Inject]
        private IDialogService _dialogService { get; set; }
        [Inject]
        private ILocalStorageService localStorage { get; set; }
        [Inject]
        private IJSRuntime JSRuntime { get; set; }
        [Inject] IconService IconService { get; set; }

        [Inject] EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject] UserStateService UserStateService { get; set; }
        [Inject] IAppSettingsService AppSettingsService { get; set;  }

    
        private string URLIMG;
        public BEStock StockHelper;
        public SylaVel.Sistema Sis;
        private string ComponentId_StockYes;
        private string ComponentId_StockNo;
        protected override void OnParametersSet()
        {
            // Both ids come from the instance hash code and differ only by their suffix, so two
            // cards on one page usually get distinct ids.
            ComponentId_StockYes = this.GetHashCode().ToString() + "yes";
            ComponentId_StockNo = this.GetHashCode().ToString() + "no";
            if (producto != null)
            {
                if (producto.CODART != codart)
                {
                    

                    // NUMIMG 0 means no image, so a local placeholder is used instead of a server
                    // path.
                    if (producto.NUMIMG == 0)
                    {
                        URLIMG = "images/no-image.svg";
                    }
                    else
                    {
                        Uri baseUri = new(AppSettingsService.GetAppSettings().Settings.URLAPI);
                        string relativePath = $"{UserStateService.User.Alias}/imagenes/{producto.NUMIMG}.jpg";
                        // For NUMIMG 42 the relative path is "{Alias}/imagenes/42.jpg"; Uri
                        // resolution keeps the base's last path segment only if URLAPI ends with a
                        // slash.
                        URLIMG = new Uri(baseUri, relativePath).ToString();



                    }
                }
                codart = producto.CODART;                
            }
        }
        #endregion


    }
