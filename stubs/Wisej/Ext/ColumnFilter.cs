// Stand-in for the Wisej.Web.Ext.ColumnFilter extension: the filter buttons of grid column headers and the panels they open.
using System;
using System.Collections.Generic;

namespace Wisej.Web.Ext.ColumnFilter
{
    /// <summary>
    /// In this stub SetShowFilter only records the column in a set; unlike Wisej, no filter button
    /// appears in the column's header.
    /// </summary>
    public class ColumnFilter : Component
    {
        private readonly HashSet<DataGridViewColumn> _shown = new HashSet<DataGridViewColumn>();

        public Type FilterPanelType { get; set; }
        public string ImageSource { get; set; }
        public string FilteredImageSource { get; set; }

        public void SetShowFilter(DataGridViewColumn column, bool value)
        {
            if (value)
                _shown.Add(column);
            else
                _shown.Remove(column);
        }

        public bool GetShowFilter(DataGridViewColumn column) => _shown.Contains(column);
    }

    public class ColumnFilterPanel : UserControl
    {
        public DataGridViewColumn DataGridViewColumn { get; set; }

        public ColumnFilter ColumnFilter { get; set; }
    }

    public class SimpleColumnFilterPanel : ColumnFilterPanel
    {
    }

    public class WhereColumnFilterPanel : ColumnFilterPanel
    {
    }
}
