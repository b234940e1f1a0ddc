// Stand-in for Syncfusion.Blazor.Grids: SfGrid renders its data source as an HTML table, with paging, sorting, search, command buttons and a CSV export.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Threading.Tasks;
using Microsoft.AspNetCore.Components;
using Microsoft.AspNetCore.Components.Rendering;
using Microsoft.AspNetCore.Components.Web;
using Syncfusion.Blazor.Navigations;

namespace Syncfusion.Blazor.Grids
{
    public enum TextAlign { Left, Right, Center, Justify }
    public enum FilterType { FilterBar, Excel, Menu, CheckBox }

    public class CommandButtonOptions
    {
        public string CssClass { get; set; }
        public string Content { get; set; }
    }

    public class ExcelExportProperties
    {
        public bool IncludeTemplateColumn { get; set; }
    }

    public class CommandClickEventArgs<T>
    {
        public T RowData { get; set; }
        public GridCommandColumn CommandColumn { get; set; }
    }

    /// <summary>What the grid's child settings talk to; cascaded without the row type.</summary>
    public abstract class SfGridBase : ComponentBase
    {
        internal readonly List<GridColumn> Columns = new();
        internal GridPageSettings PageSettings;
        internal object Events;
        internal int CurrentPage = 1;

        internal abstract int TotalCount { get; }

        internal int PageSize => PageSettings != null && PageSettings.PageSize > 0 ? PageSettings.PageSize : 12;

        internal void AddColumn(GridColumn column)
        {
            if (!Columns.Contains(column)) Columns.Add(column);
            Refresh();
        }

        internal void RemoveColumn(GridColumn column)
        {
            if (Columns.Remove(column)) Refresh();
        }

        internal void Refresh() => InvokeAsync(StateHasChanged);

        internal void GoToPage(int page)
        {
            int pages = Math.Max(1, (TotalCount + PageSize - 1) / PageSize);
            CurrentPage = Math.Min(Math.Max(1, page), pages);
            Refresh();
        }
    }

    public class SfGrid<TValue> : SfGridBase
    {
        [Parameter] public IEnumerable<TValue> DataSource { get; set; }
        [Parameter] public bool AllowPaging { get; set; }
        [Parameter] public bool AllowSorting { get; set; }
        /// <summary>
        /// AllowFiltering, GridFilterSettings.Type and AdaptiveUIMode are only stored in this stub.
        /// Syncfusion shows a filter UI when filtering is allowed and an adaptive layout on small
        /// screens.
        /// </summary>
        [Parameter] public bool AllowFiltering { get; set; }
        [Parameter] public bool AllowExcelExport { get; set; }
        [Parameter] public bool EnableStickyHeader { get; set; }
        [Parameter] public string ID { get; set; } = "Grid";
        [Parameter] public object Toolbar { get; set; }
        [Parameter] public AdaptiveMode AdaptiveUIMode { get; set; }
        [Parameter] public string Height { get; set; }
        [Parameter] public string Width { get; set; }
        [Parameter] public RenderFragment ChildContent { get; set; }

        private string search = "";
        private string sortField;
        private bool sortDescending;
        private string exportLink;

        internal override int TotalCount => Rows().Count;

        private GridEvents<TValue> GridEvents => Events as GridEvents<TValue>;

        private List<TValue> Rows()
        {
            IEnumerable<TValue> rows = DataSource ?? Enumerable.Empty<TValue>();
            if (!string.IsNullOrEmpty(search))
            {
                rows = rows.Where(r => Columns.Where(c => c.Field != null)
                    .Any(c => (CellText(c, r) ?? "").Contains(search, StringComparison.OrdinalIgnoreCase)));
            }
            if (AllowSorting && sortField != null)
            {
                rows = sortDescending ? rows.OrderByDescending(r => Value(r, sortField)) : rows.OrderBy(r => Value(r, sortField));
            }
            return rows.ToList();
        }

        private static object Value(TValue row, string field)
        {
            if (row == null || field == null) return null;
            PropertyInfo p = row.GetType().GetProperty(field);
            return p?.GetValue(row);
        }

        private static string CellText(GridColumn column, TValue row)
        {
            object v = Value(row, column.Field);
            if (v == null) return "";
            // A collection (a related list of an entity) is shown by its size.
            if (v is IEnumerable items && v is not string) return items.Cast<object>().Count().ToString();
            if (!string.IsNullOrEmpty(column.Format) && v is IFormattable f) return f.ToString(column.Format, CultureInfo.CurrentCulture);
            return v.ToString();
        }

        private static string AlignStyle(TextAlign align) => "text-align:" + align.ToString().ToLowerInvariant();

        private IEnumerable<string> ToolbarItems()
        {
            if (Toolbar is string s) return new[] { s };
            if (Toolbar is IEnumerable e) return e.Cast<object>().Select(o => o?.ToString() ?? "");
            return Enumerable.Empty<string>();
        }

        /// <summary>Writes the visible rows as CSV (the cells as shown) and offers it as a download link.</summary>
        public Task ExportToExcelAsync(ExcelExportProperties properties = null)
        {
            // The properties argument and AllowExcelExport are ignored in this stub, and the
            // result is a CSV link. Syncfusion exports only when AllowExcelExport is true, and it
            // downloads an Excel workbook.
            var cols = Columns.Where(c => c.Field != null).ToList();
            var sb = new StringBuilder();
            sb.AppendLine(string.Join(";", cols.Select(c => Csv(c.HeaderText ?? c.Field))));
            foreach (var row in Rows())
                sb.AppendLine(string.Join(";", cols.Select(c => Csv(CellText(c, row)))));
            exportLink = "data:text/csv;base64," + Convert.ToBase64String(Encoding.UTF8.GetBytes(sb.ToString()));
            Refresh();
            return Task.CompletedTask;
        }

        private static string Csv(string s) => "\"" + (s ?? "").Replace("\"", "\"\"") + "\"";

        private async Task ToolbarClick(string item)
        {
            if (GridEvents != null)
            {
                var args = new ClickEventArgs { Item = new ItemModel { Id = ID + "_" + item.ToLowerInvariant(), Text = item } };
                await GridEvents.OnToolbarClick.InvokeAsync(args);
            }
        }

        private async Task CommandClick(GridCommandColumn command, TValue row)
        {
            if (GridEvents != null)
            {
                await GridEvents.CommandClicked.InvokeAsync(new CommandClickEventArgs<TValue> { RowData = row, CommandColumn = command });
            }
        }

        private void Sort(string field)
        {
            if (!AllowSorting || field == null) return;
            sortDescending = sortField == field && !sortDescending;
            sortField = field;
        }

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            var rows = Rows();
            int pages = Math.Max(1, (rows.Count + PageSize - 1) / PageSize);
            if (CurrentPage > pages) CurrentPage = pages;
            var shown = AllowPaging ? rows.Skip((CurrentPage - 1) * PageSize).Take(PageSize).ToList() : rows;

            builder.OpenElement(0, "div");
            builder.AddAttribute(1, "id", ID);
            builder.AddAttribute(2, "class", "sf-grid");
            builder.AddAttribute(3, "style", "width:" + (Width ?? "100%"));

            builder.OpenComponent<CascadingValue<SfGridBase>>(4);
            builder.AddComponentParameter(5, "Value", (SfGridBase)this);
            builder.AddComponentParameter(6, "IsFixed", true);
            builder.AddComponentParameter(7, "ChildContent", (RenderFragment)(b =>
            {
                // The settings and columns register themselves here and render nothing of their own.
                b.AddContent(0, ChildContent);

                var items = ToolbarItems().ToList();
                if (items.Count > 0)
                {
                    b.OpenElement(1, "div");
                    b.AddAttribute(2, "class", "sf-grid-toolbar");
                    foreach (var item in items)
                    {
                        if (item == "Search")
                        {
                            b.OpenElement(3, "input");
                            b.AddAttribute(4, "type", "search");
                            b.AddAttribute(5, "placeholder", "Buscar");
                            b.AddAttribute(6, "value", search);
                            b.AddAttribute(7, "onchange", EventCallback.Factory.Create<ChangeEventArgs>(this, e => { search = e.Value?.ToString() ?? ""; CurrentPage = 1; }));
                            b.CloseElement();
                        }
                        else
                        {
                            b.OpenElement(8, "button");
                            b.AddAttribute(9, "type", "button");
                            // The browser prints the whole page in this stub, unlike Syncfusion's
                            // Print item, which prints the grid alone.
                            if (item == "Print") b.AddAttribute(10, "onclick", "window.print()");
                            else b.AddAttribute(11, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => ToolbarClick(item)));
                            b.AddContent(12, item);
                            b.CloseElement();
                        }
                    }
                    if (exportLink != null)
                    {
                        b.OpenElement(13, "a");
                        b.AddAttribute(14, "href", exportLink);
                        b.AddAttribute(15, "download", "Export.csv");
                        b.AddContent(16, "Export.csv");
                        b.CloseElement();
                    }
                    b.CloseElement();
                }

                b.OpenElement(17, "div");
                b.AddAttribute(18, "style", string.IsNullOrEmpty(Height) ? "overflow:auto" : "overflow:auto;max-height:" + Height + (Height.All(char.IsDigit) ? "px" : ""));
                b.OpenElement(19, "table");
                b.AddAttribute(20, "class", "sf-grid-table");
                b.OpenElement(21, "thead");
                b.OpenElement(22, "tr");
                foreach (var col in Columns)
                {
                    b.OpenElement(23, "th");
                    b.AddAttribute(24, "style", AlignStyle(col.TextAlign) + (EnableStickyHeader ? ";position:sticky;top:0" : ""));
                    if (AllowSorting && col.Field != null)
                        b.AddAttribute(25, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => Sort(col.Field)));
                    b.AddContent(26, col.HeaderText ?? col.Field ?? "");
                    if (sortField != null && col.Field == sortField) b.AddContent(27, sortDescending ? " \u25BC" : " \u25B2");
                    b.CloseElement();
                }
                b.CloseElement();
                b.CloseElement();
                b.OpenElement(28, "tbody");
                foreach (var row in shown)
                {
                    b.OpenElement(29, "tr");
                    foreach (var col in Columns)
                    {
                        b.OpenElement(30, "td");
                        b.AddAttribute(31, "style", AlignStyle(col.TextAlign));
                        if (col.Commands.Count > 0)
                        {
                            foreach (var command in col.Commands)
                            {
                                b.OpenElement(32, "button");
                                b.AddAttribute(33, "type", "button");
                                b.AddAttribute(34, "id", command.ID);
                                b.AddAttribute(35, "title", command.Title);
                                b.AddAttribute(36, "class", command.ButtonOption?.CssClass);
                                b.AddAttribute(37, "onclick", EventCallback.Factory.Create<MouseEventArgs>(this, () => CommandClick(command, row)));
                                b.AddContent(38, command.ButtonOption?.Content ?? command.ID);
                                b.CloseElement();
                            }
                        }
                        else
                        {
                            b.AddContent(39, CellText(col, row));
                        }
                        b.CloseElement();
                    }
                    b.CloseElement();
                }
                b.CloseElement();
                b.CloseElement();
                b.CloseElement();

                if (AllowPaging)
                {
                    if (PageSettings?.Template != null)
                    {
                        b.AddContent(40, PageSettings.Template);
                    }
                    else
                    {
                        b.OpenComponent<SfPager>(41);
                        b.AddComponentParameter(42, "PageSize", PageSize);
                        b.AddComponentParameter(43, "TotalItemsCount", rows.Count);
                        b.CloseComponent();
                    }
                }
            }));
            builder.CloseComponent();
            builder.CloseElement();
        }
    }

    /// <summary>Hands the grid's toolbar clicks and command clicks to the page.</summary>
    public class GridEvents<TValue> : ComponentBase
    {
        [CascadingParameter] public SfGridBase Grid { get; set; }
        [Parameter] public EventCallback<ClickEventArgs> OnToolbarClick { get; set; }
        [Parameter] public EventCallback<CommandClickEventArgs<TValue>> CommandClicked { get; set; }

        protected override void OnInitialized()
        {
            if (Grid != null) Grid.Events = this;
        }
    }

    public class GridFilterSettings : ComponentBase
    {
        [Parameter] public FilterType Type { get; set; }
    }

    /// <summary>Page size and the pager template, which the grid renders under its rows.</summary>
    public class GridPageSettings : ComponentBase
    {
        [CascadingParameter] public SfGridBase Grid { get; set; }
        [Parameter] public int PageSize { get; set; } = 12;
        [Parameter] public RenderFragment Template { get; set; }

        protected override void OnParametersSet()
        {
            if (Grid != null && Grid.PageSettings != this)
            {
                Grid.PageSettings = this;
                Grid.Refresh();
            }
        }
    }

    public class GridColumns : ComponentBase
    {
        [Parameter] public RenderFragment ChildContent { get; set; }

        protected override void BuildRenderTree(RenderTreeBuilder builder) => builder.AddContent(0, ChildContent);
    }

    /// <summary>One column: a field of the row, or (with command columns inside) a cell of buttons.</summary>
    public class GridColumn : ComponentBase, IDisposable
    {
        [CascadingParameter] public SfGridBase Grid { get; set; }
        [Parameter] public string Field { get; set; }
        [Parameter] public string HeaderText { get; set; }
        [Parameter] public string Format { get; set; }
        [Parameter] public TextAlign TextAlign { get; set; }
        [Parameter] public RenderFragment ChildContent { get; set; }

        internal readonly List<GridCommandColumn> Commands = new();

        protected override void OnInitialized() => Grid?.AddColumn(this);

        protected override void BuildRenderTree(RenderTreeBuilder builder)
        {
            builder.OpenComponent<CascadingValue<GridColumn>>(0);
            builder.AddComponentParameter(1, "Value", this);
            builder.AddComponentParameter(2, "IsFixed", true);
            builder.AddComponentParameter(3, "ChildContent", ChildContent);
            builder.CloseComponent();
        }

        internal void AddCommand(GridCommandColumn command)
        {
            if (!Commands.Contains(command)) Commands.Add(command);
            Grid?.Refresh();
        }

        internal void RemoveCommand(GridCommandColumn command)
        {
            if (Commands.Remove(command)) Grid?.Refresh();
        }

        public void Dispose() => Grid?.RemoveColumn(this);
    }

    public class GridCommandColumns : ComponentBase
    {
        [Parameter] public RenderFragment ChildContent { get; set; }

        protected override void BuildRenderTree(RenderTreeBuilder builder) => builder.AddContent(0, ChildContent);
    }

    public class GridCommandColumn : ComponentBase, IDisposable
    {
        [CascadingParameter] public GridColumn Column { get; set; }
        [Parameter] public string ID { get; set; }
        [Parameter] public string Title { get; set; }
        [Parameter] public CommandButtonOptions ButtonOption { get; set; }

        protected override void OnInitialized() => Column?.AddCommand(this);

        public void Dispose() => Column?.RemoveCommand(this);
    }
}
