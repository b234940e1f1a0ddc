/*
 * Shows the start page for a signed-in user: an "Inicio" page title, then either a setup notice or
 * a grid of menu cards. The notice appears whenever the app settings report no Empresas; it points
 * the user to /adminweb and skips the grid. Otherwise OnInitializedAsync loads the menu from
 * EntornoFactoryService, and BuildRenderTree draws one linked card per top-level MenuItem, each
 * with an icon resolved by IconService and the item's Texto.
 */
using Comunes.Models.Menu;
using Microsoft.AspNetCore.Authorization;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace SabioWeb.Components.Pages
{
    /// <summary>
    /// Requires an authenticated user for the root route.
    /// </summary>
    [Authorize]
    [Route("/")]
    public class Home : ComponentBase
    {
        // Inyección de dependencias
        [Inject]
        private IconService IconService { get; set; }
        [Inject]
        private EntornoFactoryService EntornoFactoryService { get; set; }
        [Inject]
        private UserStateService UserStateService { get; set; }
        [Inject]
        private IAppSettingsService AppSettingsService { get; set; }

        // Modelo para las tarjetas
        private List<MenuItem> MenuItems;

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            builder.OpenComponent<PageTitle>(0);
            builder.AddAttribute(1, "ChildContent", (RenderFragment)(titleBuilder =>
            {
                titleBuilder.AddContent(2, "Inicio");
            }));
            builder.CloseComponent();

            // Checked on every render before the grid. Until Empresas is configured the menu is
            // still loaded but never shown, because the early return skips the grid.
            if (AppSettingsService.GetAppSettings().Settings.Empresas == null)
            {
                builder.AddMarkupContent(3, "<h1>Hola !</h1>\r\n    ");
                builder.AddMarkupContent(4, "<h4>Necesitas hacer la configuracion inicial de Sabio Web App</h4>\r\n    <br>\r\n    ");
                builder.AddMarkupContent(5, "<h4>Debe ingresar <a href=\"/adminweb\">aqui</a> para iniciar.</h4>");
                return;
            }

            builder.AddMarkupContent(6, "<h3>Bienvenido</h3>\r\n    ");
            builder.OpenComponent<FluentGrid>(7);
            builder.AddComponentParameter(8, "Spacing", 2);
            builder.AddComponentParameter(9, "AdaptiveRendering", true);
            builder.AddComponentParameter(10, "Justify", JustifyContent.FlexStart);
            builder.AddAttribute(11, "ChildContent", (RenderFragment)(gridBuilder =>
            {
                // MenuItems stays null until OnInitializedAsync finishes, so the first render
                // shows an empty grid and the cards appear on the render that follows the load.
                if (MenuItems != null && MenuItems.Count > 0)
                {
                    foreach (var item in MenuItems)
                    {
                        gridBuilder.OpenComponent<FluentGridItem>(12);
                        // Widths are in twelfths of a row: full on xs and sm, two thirds on md,
                        // half on lg and a third on xl, so three cards fit per row on the widest
                        // screens.
                        gridBuilder.AddComponentParameter(13, "xs", (int?)12);
                        gridBuilder.AddComponentParameter(14, "sm", (int?)12);
                        gridBuilder.AddComponentParameter(15, "md", (int?)8);
                        gridBuilder.AddComponentParameter(16, "lg", (int?)6);
                        gridBuilder.AddComponentParameter(17, "xl", (int?)4);
                        gridBuilder.AddAttribute(18, "ChildContent", (RenderFragment)(itemBuilder =>
                        {
                            // The anchor wraps the whole card, making the card itself the link to
                            // item.Href; it is closed last, after the card component.
                            itemBuilder.OpenElement(19, "a");
                            itemBuilder.AddAttribute(20, "href", item.Href);
                            itemBuilder.OpenComponent<FluentCard>(21);
                            itemBuilder.AddComponentParameter(22, "MinimalStyle", true);
                            itemBuilder.AddComponentParameter(23, "AreaRestricted", false);
                            itemBuilder.AddAttribute(24, "ChildContent", (RenderFragment)(cardBuilder =>
                            {
                                cardBuilder.OpenComponent<FluentStack>(25);
                                cardBuilder.AddComponentParameter(26, "Orientation", Orientation.Horizontal);
                                cardBuilder.AddComponentParameter(27, "HorizontalAlignment", HorizontalAlignment.Center);
                                cardBuilder.AddComponentParameter(28, "VerticalAlignment", VerticalAlignment.Center);
                                cardBuilder.AddAttribute(29, "ChildContent", (RenderFragment)(stackBuilder =>
                                {
                                    stackBuilder.OpenComponent<FluentIcon<Icon>>(30);
                                    // The icon is chosen per item by IconService and typed as the
                                    // base Icon, so any icon class can be passed.
                                    stackBuilder.AddComponentParameter(31, "Value", IconService.GetIcon(item));
                                    stackBuilder.AddComponentParameter(32, "Color", (Color?)Color.Accent);
                                    stackBuilder.CloseComponent();
                                    stackBuilder.AddMarkupContent(33, "\r\n                                ");
                                    stackBuilder.OpenElement(34, "h3");
                                    stackBuilder.AddContent(35, item.Texto);
                                    stackBuilder.CloseElement();
                                }));
                                cardBuilder.CloseComponent();
                            }));
                            itemBuilder.CloseComponent();
                            itemBuilder.CloseElement();
                        }));
                        gridBuilder.CloseComponent();
                    }
                }
            }));
            builder.CloseComponent();
        }

        protected override async Task OnInitializedAsync()
        {
            MenuItems = await EntornoFactoryService.GetMenuAsync();
        }
    }
}
