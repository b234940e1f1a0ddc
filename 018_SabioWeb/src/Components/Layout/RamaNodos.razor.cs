/*
 * Renders the node children of one menu branch as a card holding a grid of buttons. On
 * initialization the branch's node children are split by their form name into a master-files group
 * and a vouchers group. BuildRenderTree then draws the master-files group inside a collapsed
 * accordion, the vouchers group as a drop-down menu tied to a toggle button, and every other node
 * child as its own full-width button. Buttons navigate to the item's Href, while the voucher menu
 * entries only write to the console. The two group lists are filled once in OnInitialized and read
 * on every render.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Comunes.Models.Menu;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Microsoft.FluentUI.AspNetCore.Components;
using Icons = Microsoft.FluentUI.AspNetCore.Components.Icons;
using SabioWeb.Services;
using SabioWeb.Shared.Services;

namespace SabioWeb.Components.Layout;

public class RamaNodos : ComponentBase
{
    /// <summary>
    /// Branch whose Hijos are rendered; it must be set before initialization, since OnInitialized
    /// and every render read Rama.Hijos directly.
    /// </summary>
    [Parameter] public MenuItem Rama { get; set; } = default!;

    [Inject] private NavigationManager NavigationManager { get; set; } = default!;
    [Inject] private IconService IconService { get; set; } = default!;
    [Inject] private EntornoFactoryService EntornoFactoryService { get; set; } = default!;
    [Inject] private UserStateService UserStateService { get; set; } = default!;
    [Inject] private IAppSettingsService AppSettingsService { get; set; } = default!;

    /// <summary>
    /// Node children whose form name is "frmabmobj", shown inside the accordion; RenderOtrosNodos
    /// also reads this list to skip them.
    /// </summary>
    List<MenuItem> NodosABMObj = new List<MenuItem>();
    /// <summary>
    /// Node children whose form name is "frmvencom", shown in the drop-down menu; RenderOtrosNodos
    /// also reads this list to skip them.
    /// </summary>
    List<MenuItem> NodosVenCom = new List<MenuItem>();

    protected override void OnInitialized()
    {
        // The form name is lower-cased and trimmed before comparing, so " FrmAbmObj " also
        // matches. Children that are not nodes or have no Nodo never enter either group.
        NodosABMObj = Rama.Hijos.Where(h => h.EsNodo && h.Nodo != null && h.Nodo.Formul.ToLower().Trim() == "frmabmobj").ToList();
        NodosVenCom = Rama.Hijos.Where(h => h.EsNodo && h.Nodo != null && h.Nodo.Formul.ToLower().Trim() == "frmvencom").ToList();
    }

    /// <summary>
    /// Handler for the voucher menu's change event; it only logs the chosen value and ignores a
    /// null argument or value.
    /// </summary>
    private void OnMenuChange(MenuChangeEventArgs args)
    {
        if(args != null && args.Value != null)
        {
            Console.WriteLine($"Item \"{args.Value}\" clicked");
        }
    }

    bool openABMObj = false;
    /// <summary>
    /// Whether the voucher menu is open. The anchor button flips it, and the menu's OpenChanged
    /// callback writes back the state the menu reports.
    /// </summary>
    bool openVenCom = false;

    protected override void BuildRenderTree(RenderTreeBuilder builder)
    {
        // If no child is a node, nothing at all is emitted, not even the card.
        if (!Rama.Hijos.Any(h => h.EsNodo))
        {
            return;
        }

        builder.OpenComponent<FluentCard>(0);
        builder.AddAttribute(1, "ChildContent", (RenderFragment)(card =>
        {
            card.OpenComponent<FluentGrid>(2);
            card.AddAttribute(3, "ChildContent", (RenderFragment)(grid =>
            {
                // A group section is drawn only when its list has entries. The remaining node
                // children follow after both groups.
                if (NodosABMObj.Count > 0)
                {
                    RenderArchivosMaestros(grid);
                }
                if (NodosVenCom.Count > 0)
                {
                    RenderComprobantes(grid);
                }
                RenderOtrosNodos(grid);
            }));
            card.CloseComponent();
        }));
        builder.CloseComponent();
    }

    /// <summary>
    /// Draws one grid cell with an accordion whose single item starts collapsed. Its header shows a
    /// folder icon and a caption, and its body is a nested grid with one accent button per
    /// master-file node.
    /// </summary>
    private void RenderArchivosMaestros(RenderTreeBuilder grid)
    {
        grid.OpenComponent<FluentGridItem>(4);
        grid.AddAttribute(5, "ChildContent", (RenderFragment)(gridItem =>
        {
            gridItem.OpenComponent<FluentAccordion>(6);
            gridItem.AddAttribute(7, "ChildContent", (RenderFragment)(accordion =>
            {
                accordion.OpenComponent<FluentAccordionItem>(8);
                accordion.AddComponentParameter(9, "Expanded", false);
                accordion.AddAttribute(10, "HeadingTemplate", (RenderFragment)(heading =>
                {
                    heading.OpenComponent<FluentStack>(11);
                    heading.AddComponentParameter(12, "Orientation", Orientation.Horizontal);
                    heading.AddComponentParameter(13, "VerticalAlignment", VerticalAlignment.Top);
                    heading.AddAttribute(14, "ChildContent", (RenderFragment)(stack =>
                    {
                        stack.OpenComponent<FluentIcon<Icons.Regular.Size24.Folder>>(15);
                        stack.AddComponentParameter(16, "Value", new Icons.Regular.Size24.Folder());
                        stack.AddComponentParameter(17, "Color", (Color?)Color.Accent);
                        stack.CloseComponent();
                        stack.AddMarkupContent(18, " ");
                        stack.AddMarkupContent(19, "<h7>Ver Archivos Maestros</h7>");
                    }));
                    heading.CloseComponent();
                }));
                accordion.AddAttribute(20, "ChildContent", (RenderFragment)(content =>
                {
                    content.OpenComponent<FluentGrid>(21);
                    content.AddAttribute(22, "ChildContent", (RenderFragment)(botones =>
                    {
                        // Every pass of the loop reuses the same sequence numbers 23 to 31. Each
                        // button's click lambda captures its own abm, so it navigates to that
                        // item's Href.
                        foreach (var abm in NodosABMObj)
                        {
                            botones.OpenComponent<FluentGridItem>(23);
                            botones.AddAttribute(24, "ChildContent", (RenderFragment)(celda =>
                            {
                                celda.OpenComponent<FluentButton>(25);
                                celda.AddComponentParameter(26, "Appearance", (Appearance?)Appearance.Accent);
                                celda.AddComponentParameter(27, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => NavigationManager.NavigateTo(abm.Href)));
                                celda.AddComponentParameter(28, "IconStart", IconService.GetIcon(abm));
                                celda.AddComponentParameter(29, "style", "width:100%");
                                celda.AddAttribute(30, "ChildContent", (RenderFragment)(texto => texto.AddContent(31, abm.Texto)));
                                celda.CloseComponent();
                            }));
                            botones.CloseComponent();
                        }
                    }));
                    content.CloseComponent();
                }));
                accordion.CloseComponent();
            }));
            gridItem.CloseComponent();
        }));
        grid.CloseComponent();
    }

    /// <summary>
    /// Draws two siblings in the grid: a button and a FluentMenu. The menu finds the button through
    /// a shared id, so the id must be unique on the page.
    /// </summary>
    private void RenderComprobantes(RenderTreeBuilder grid)
    {
        // Example: a branch with Codigo "07" gives the id "07_frmvencom". Building it from the
        // branch code keeps menus of different branches apart when several are rendered together.
        string anchor = Rama.Codigo + "_frmvencom";

        grid.OpenComponent<FluentGridItem>(32);
        grid.AddAttribute(33, "ChildContent", (RenderFragment)(gridItem =>
        {
            gridItem.OpenComponent<FluentButton>(34);
            gridItem.AddComponentParameter(35, "id", anchor);
            gridItem.AddComponentParameter(36, "IconStart", (Icon)new Icons.Regular.Size24.Database());
            gridItem.AddComponentParameter(37, "Appearance", (Appearance?)Appearance.Lightweight);
            // Toggling only flips the field. The new Open value reaches the menu on the re-render
            // that follows the event callback.
            gridItem.AddComponentParameter(38, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => openVenCom = !openVenCom));
            gridItem.AddAttribute(39, "ChildContent", (RenderFragment)(texto => texto.AddContent(40, "Comprobantes Contables")));
            gridItem.CloseComponent();
        }));
        grid.CloseComponent();

        grid.OpenComponent<FluentMenu>(41);
        grid.AddComponentParameter(42, "Anchor", anchor);
        grid.AddComponentParameter(43, "onmenuchange", EventCallback.Factory.Create<MenuChangeEventArgs>(this, OnMenuChange));
        // Threshold passed to the menu's vertical positioning; the number is given here without
        // further meaning.
        grid.AddComponentParameter(44, "VerticalThreshold", 170);
        grid.AddComponentParameter(45, "Open", openVenCom);
        // Keeps the field in step when the menu closes itself, so that the next button click opens
        // it again instead of toggling a stale state.
        grid.AddComponentParameter(46, "OpenChanged", EventCallback.Factory.Create<bool>(this, value => openVenCom = value));
        grid.AddAttribute(47, "ChildContent", (RenderFragment)(menu =>
        {
            foreach (var abm in NodosVenCom)
            {
                menu.OpenComponent<FluentMenuItem>(48);
                // Menu entries do not navigate; clicking one only writes a fixed text to the
                // console.
                menu.AddComponentParameter(49, "OnClick", EventCallback.Factory.Create<MouseEventArgs>(this, e => Console.WriteLine("Item abm Clicked")));
                menu.AddAttribute(50, "ChildContent", (RenderFragment)(opcion =>
                {
                    // The icon sits in a span marked for the "start" slot so that it appears
                    // before the entry's text.
                    opcion.OpenElement(51, "span");
                    opcion.AddAttribute(52, "slot", "start");
                    opcion.OpenComponent<FluentIcon<Icon>>(53);
                    opcion.AddComponentParameter(54, "Value", IconService.GetIcon(abm));
                    opcion.AddComponentParameter(55, "Color", (Color?)Color.Neutral);
                    opcion.AddComponentParameter(56, "Slot", "start");
                    opcion.CloseComponent();
                    opcion.CloseElement();
                    opcion.AddMarkupContent(57, " ");
                    opcion.AddContent(58, abm.Texto);
                }));
                menu.CloseComponent();
            }
        }));
        grid.CloseComponent();
    }

    /// <summary>
    /// Adds one accent button per node child that is in neither group, in the order of Rama.Hijos.
    /// These buttons are placed directly in the outer grid, after the group sections.
    /// </summary>
    private void RenderOtrosNodos(RenderTreeBuilder grid)
    {
        foreach (var item in Rama.Hijos.Where(h => h.EsNodo))
        {
            // The Count check skips the Contains search when a group is empty. Either way, an item
            // already drawn in a group is not drawn a second time.
            if (NodosABMObj.Count > 0 && NodosABMObj.Contains(item))
            {
                continue;
            }
            if (NodosVenCom.Count > 0 && NodosVenCom.Contains(item))
            {
                continue;
            }

            grid.OpenComponent<FluentGridItem>(59);
            grid.AddAttribute(60, "ChildContent", (RenderFragment)(celda =>
            {
                celda.OpenComponent<FluentButton>(61);
                celda.AddComponentParameter(62, "Appearance", (Appearance?)Appearance.Accent);
                // Clicking navigates to the item's Href, in the same way as the master-file
                // buttons.
                celda.AddComponentParameter(63, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => NavigationManager.NavigateTo(item.Href)));
                celda.AddComponentParameter(64, "IconStart", IconService.GetIcon(item));
                celda.AddComponentParameter(65, "style", "width:100%");
                celda.AddAttribute(66, "ChildContent", (RenderFragment)(texto => texto.AddContent(67, item.Texto)));
                celda.CloseComponent();
            }));
            grid.CloseComponent();
        }
    }
}
