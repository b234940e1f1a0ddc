/*
 * Renders the page for one branch of the application menu, chosen by the route segment in
 * /submenu/{code}. On initialization the whole menu is fetched from EntornoFactoryService and kept
 * in MenuItems. BuildRenderTree then finds the entry whose Codigo equals RamaActiva and lays out a
 * responsive FluentGrid of expanded accordions, each of which hands its body to RamaNodos. The
 * first accordion is headed by the branch's own Texto and appears only when the branch has direct
 * children flagged EsNodo. One more accordion follows for each child not flagged EsNodo. When the
 * route parameter changes, OnParametersSetAsync requests a render against the menu already loaded
 * instead of fetching it again.
 */
using Comunes.Models.Menu;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components.Layout;

/// <summary>
/// The route segment fills RamaActiva, so /submenu/ABC renders the branch whose Codigo is "ABC";
/// the attribute below makes the page run in interactive server mode.
/// </summary>
[Route("/submenu/{RamaActiva}")]
[SubMenu.InteractiveServerRenderMode]
public class SubMenu : ComponentBase
{
    // Inyección de dependencias
    [Inject]
    private NavigationManager Navigation { get; set; }
    [Inject]
    private IconService IconService { get; set; }
    [Inject]
    private EntornoFactoryService EntornoFactoryService { get; set; }
    [Inject]
    private UserStateService UserStateService { get; set; }
    [Inject]
    private IAppSettingsService AppSettingsService { get; set; }

    // Modelo de la rama activa
    List<MenuItem> MenuItems = new();

    /// <summary>
    /// Must equal the Codigo of an entry in MenuItems. When no entry matches, BuildRenderTree
    /// renders nothing.
    /// </summary>
    [Parameter]
    public string RamaActiva { get; set; }  

    /// <summary>
    /// Set only once OnInitializedAsync has loaded MenuItems; OnParametersSetAsync checks it so a
    /// later parameter change reuses the loaded menu.
    /// </summary>
    private bool isInitialized = false;

    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        // Nothing renders until the route code matches an entry of the loaded menu.
        if (RamaActiva != null && MenuItems != null && MenuItems.Any(m => m.Codigo == RamaActiva))
        {
            // Sequence numbers are fixed per source position so the renderer can diff the tree
            // between renders; Spacing 1 with FlexStart packs the items from the left.
            builder.OpenComponent<FluentGrid>(0);
            builder.AddComponentParameter(1, "Spacing", 1);
            builder.AddComponentParameter(2, "AdaptiveRendering", true);
            builder.AddComponentParameter(3, "Justify", JustifyContent.FlexStart);
            builder.AddAttribute(4, "ChildContent", (RenderFragment)(gridBuilder =>
            {
                // Nodos directos de la rama activa
                if (MenuItems.First(m => m.Codigo == RamaActiva).Hijos.Any(h => h.EsNodo))
                {
                    // Shown only when at least one direct child has EsNodo set. For a branch with
                    // children A (EsNodo), B and C (not EsNodo), this block yields one accordion
                    // titled with the branch's Texto and the loop below adds two more titled B and
                    // C, three grid items in all. Widths are in twelfths of a row: full on xs and
                    // sm, half on md, a third on lg and xl.
                    gridBuilder.OpenComponent<FluentGridItem>(5);
                    gridBuilder.AddComponentParameter(6, "xs", (int?)12);
                    gridBuilder.AddComponentParameter(7, "sm", (int?)12);
                    gridBuilder.AddComponentParameter(8, "md", (int?)6);
                    gridBuilder.AddComponentParameter(9, "lg", (int?)4);
                    gridBuilder.AddComponentParameter(10, "xl", (int?)4);
                    gridBuilder.AddAttribute(11, "ChildContent", (RenderFragment)(itemBuilder =>
                    {
                        itemBuilder.OpenComponent<FluentAccordion>(12);
                        itemBuilder.AddAttribute(13, "ChildContent", (RenderFragment)(accordionBuilder =>
                        {
                            accordionBuilder.OpenComponent<FluentAccordionItem>(14);
                            // Accordions start expanded, so the branch contents show without a
                            // click.
                            accordionBuilder.AddComponentParameter(15, "Expanded", true);
                            accordionBuilder.AddAttribute(16, "HeadingTemplate", (RenderFragment)(headingBuilder =>
                            {
                                headingBuilder.OpenComponent<FluentStack>(17);
                                headingBuilder.AddComponentParameter(18, "Orientation", Orientation.Horizontal);
                                headingBuilder.AddComponentParameter(19, "VerticalAlignment", VerticalAlignment.Top);
                                headingBuilder.AddAttribute(20, "ChildContent", (RenderFragment)(stackBuilder =>
                                {
                                    stackBuilder.OpenComponent<FluentIcon<Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24.Folder>>(21);
                                    stackBuilder.AddComponentParameter(22, "Value", new Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24.Folder());
                                    stackBuilder.AddComponentParameter(23, "Color", (Color?)Color.Accent);
                                    stackBuilder.CloseComponent();
                                    stackBuilder.AddMarkupContent(24, "\r\n                                ");
                                    stackBuilder.OpenElement(25, "h4");
                                    // This heading is the active branch's own text, not a child's.
                                    stackBuilder.AddContent(26, MenuItems.First(m => m.Codigo == RamaActiva).Texto);
                                    stackBuilder.CloseElement();
                                }));
                                headingBuilder.CloseComponent();
                            }));
                            accordionBuilder.AddAttribute(27, "ChildContent", (RenderFragment)(contentBuilder =>
                            {
                                contentBuilder.OpenComponent<RamaNodos>(28);
                                // RamaNodos receives the whole active branch, not a filtered list
                                // of its nodes, and is given interactive server render mode
                                // explicitly.
                                contentBuilder.AddComponentParameter(29, "Rama", MenuItems.First(m => m.Codigo == RamaActiva));
                                contentBuilder.AddComponentRenderMode(RenderMode.InteractiveServer);
                                contentBuilder.CloseComponent();
                            }));
                            accordionBuilder.CloseComponent();
                        }));
                        itemBuilder.CloseComponent();
                    }));
                    gridBuilder.CloseComponent();
                }

                // Sub-ramas de la rama activa
                foreach (var item in MenuItems.First(m => m.Codigo == RamaActiva).Hijos.Where(h => !h.EsNodo))
                {
                    // One grid item per child whose EsNodo is false, in the order of Hijos;
                    // sequence numbers 30 to 54 repeat on each pass, which the diff accepts
                    // because they mark source positions, not instances.
                    gridBuilder.OpenComponent<FluentGridItem>(30);
                    gridBuilder.AddComponentParameter(31, "xs", (int?)12);
                    gridBuilder.AddComponentParameter(32, "sm", (int?)12);
                    gridBuilder.AddComponentParameter(33, "md", (int?)6);
                    gridBuilder.AddComponentParameter(34, "lg", (int?)4);
                    gridBuilder.AddComponentParameter(35, "xl", (int?)4);
                    gridBuilder.AddAttribute(36, "ChildContent", (RenderFragment)(itemBuilder =>
                    {
                        itemBuilder.OpenComponent<FluentAccordion>(37);
                        itemBuilder.AddAttribute(38, "ChildContent", (RenderFragment)(accordionBuilder =>
                        {
                            accordionBuilder.OpenComponent<FluentAccordionItem>(39);
                            accordionBuilder.AddComponentParameter(40, "Expanded", true);
                            accordionBuilder.AddAttribute(41, "HeadingTemplate", (RenderFragment)(headingBuilder =>
                            {
                                headingBuilder.OpenComponent<FluentStack>(42);
                                headingBuilder.AddComponentParameter(43, "Orientation", Orientation.Horizontal);
                                headingBuilder.AddComponentParameter(44, "VerticalAlignment", VerticalAlignment.Top);
                                headingBuilder.AddAttribute(45, "ChildContent", (RenderFragment)(stackBuilder =>
                                {
                                    stackBuilder.OpenComponent<FluentIcon<Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24.Folder>>(46);
                                    stackBuilder.AddComponentParameter(47, "Value", new Microsoft.FluentUI.AspNetCore.Components.Icons.Regular.Size24.Folder());
                                    stackBuilder.AddComponentParameter(48, "Color", (Color?)Color.Accent);
                                    stackBuilder.CloseComponent();
                                    stackBuilder.AddMarkupContent(49, "\r\n                                ");
                                    stackBuilder.OpenElement(50, "h4");
                                    // Each sub-branch accordion is titled with that child's own
                                    // Texto.
                                    stackBuilder.AddContent(51, item.Texto);
                                    stackBuilder.CloseElement();
                                }));
                                headingBuilder.CloseComponent();
                            }));
                            accordionBuilder.AddAttribute(52, "ChildContent", (RenderFragment)(contentBuilder =>
                            {
                                contentBuilder.OpenComponent<RamaNodos>(53);
                                // Here RamaNodos receives the child itself, so each accordion is
                                // built around that sub-branch rather than the active branch.
                                contentBuilder.AddComponentParameter(54, "Rama", item);
                                contentBuilder.AddComponentRenderMode(RenderMode.InteractiveServer);
                                contentBuilder.CloseComponent();
                            }));
                            accordionBuilder.CloseComponent();
                        }));
                        itemBuilder.CloseComponent();
                    }));
                    gridBuilder.CloseComponent();
                }
            }));
            builder.CloseComponent();
        }
    }

    /// <summary>
    /// Fetches the menu once per component instance, then SetRamaActiva requests a render if a
    /// branch code is present; the flag is set only after both steps.
    /// </summary>
    protected override async Task OnInitializedAsync()
    {
        MenuItems = await EntornoFactoryService.GetMenuAsync();
        await SetRamaActiva();
        isInitialized = true;
    }

    // Maneja los cambios de ruta y vuelve a invocar OnParametersSetAsync
    protected override async Task OnParametersSetAsync()
    {
        // Moving from /submenu/A to /submenu/B keeps the same instance, so no new fetch happens;
        // the loaded menu is just rendered again for the new code.
        if (isInitialized)
        {
            await SetRamaActiva();
        }
    }

    /// <summary>
    /// Requests a render only when the menu has entries and a code is set; it does not check that
    /// the code exists, and BuildRenderTree renders nothing for an unknown code.
    /// </summary>
    private async Task SetRamaActiva()
    {
        if (MenuItems != null && MenuItems.Count > 0 && RamaActiva != null)
        {
            StateHasChanged();
        }
    }

    /// <summary>
    /// Supplies InteractiveServer as the mode for the render-mode attribute placed on the class
    /// above.
    /// </summary>
    private sealed class InteractiveServerRenderModeAttribute : RenderModeAttribute
    {
        private static IComponentRenderMode ModeImpl => RenderMode.InteractiveServer;

        public override IComponentRenderMode Mode => ModeImpl;
    }
}
