// Stand-in for Syncfusion.Blazor.Navigations: SfPager (page buttons that move the grid it sits in) and the toolbar click arguments.
using System;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Syncfusion.Blazor.Grids;

namespace Syncfusion.Blazor.Navigations
{
    public class ItemModel
    {
        public string Id { get; set; }
        public string Text { get; set; }
    }

    public class ClickEventArgs
    {
        public ItemModel Item { get; set; }
    }

    public class SfPager : ComponentBase
    {
        [CascadingParameter] public SfGridBase Grid { get; set; }
        [Parameter] public int PageSize { get; set; } = 12;
        [Parameter] public int TotalItemsCount { get; set; }
        [Parameter] public int CurrentPage { get; set; } = 1;
        [Parameter] public EventCallback<int> CurrentPageChanged { get; set; }

        private int Page => Grid?.CurrentPage ?? CurrentPage;

        private int Pages => Math.Max(1, (TotalItemsCount + Math.Max(1, PageSize) - 1) / Math.Max(1, PageSize));

        private async System.Threading.Tasks.Task GoTo(int page)
        {
            page = Math.Min(Math.Max(1, page), Pages);
            if (Grid != null) Grid.GoToPage(page);
            CurrentPage = page;
            await CurrentPageChanged.InvokeAsync(page);
        }

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            builder.OpenElement(0, "div");
            builder.AddAttribute(1, "class", "sf-pager");
            builder.OpenElement(2, "button");
            builder.AddAttribute(3, "type", "button");
            builder.AddAttribute(4, "disabled", Page <= 1);
            builder.AddAttribute(5, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => GoTo(Page - 1)));
            builder.AddContent(6, "\u2039");
            builder.CloseElement();
            // Every page gets its own button here, however many pages there are, whereas
            // Syncfusion's pager shows only a window of page numbers (its PageCount) with controls
            // to move past it.
            for (int i = 1; i <= Pages; i++)
            {
                int page = i;
                builder.OpenElement(7, "button");
                builder.AddAttribute(8, "type", "button");
                builder.AddAttribute(9, "class", page == Page ? "sf-pager-current" : null);
                builder.AddAttribute(10, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => GoTo(page)));
                builder.AddContent(11, page);
                builder.CloseElement();
            }
            builder.OpenElement(12, "button");
            builder.AddAttribute(13, "type", "button");
            builder.AddAttribute(14, "disabled", Page >= Pages);
            builder.AddAttribute(15, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => GoTo(Page + 1)));
            builder.AddContent(16, "\u203A");
            builder.CloseElement();
            builder.OpenElement(17, "span");
            builder.AddContent(18, $" {Page} de {Pages} ({TotalItemsCount})");
            builder.CloseElement();
            builder.CloseElement();
        }
    }
}
