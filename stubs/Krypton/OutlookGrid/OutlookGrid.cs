// Stand-in for the Krypton Outlook grid: a grid that shows its rows under one header row a group.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Krypton.Toolkit.Suite.Extended.Outlook.Grid
{
    public enum FillMode { GROUPSONLY, GROUPSANDNODES }

    /// <summary>One group of rows that share the value of a grouped column.</summary>
    public interface IOutlookGridGroup
    {
        string Text { get; set; }
        object Value { get; set; }
        bool Collapsed { get; set; }
        int Level { get; set; }
        int ItemCount { get; set; }
        Image GroupImage { get; set; }
        IOutlookGridGroup ParentGroup { get; set; }
        OutlookGridGroupCollection Children { get; set; }
        List<OutlookGridRow> Rows { get; set; }
        string ColumnName { get; set; }
        object Clone();
    }

    /// <summary>Groups rows on the plain value of their column.</summary>
    public class OutlookGridDefaultGroup : IOutlookGridGroup
    {
        public OutlookGridDefaultGroup()
        {
        }

        public OutlookGridDefaultGroup(IOutlookGridGroup parentGroup)
        {
            ParentGroup = parentGroup;
        }

        public string Text { get; set; } = string.Empty;
        public object Value { get; set; }
        public bool Collapsed { get; set; }
        public int Level { get; set; }
        public int ItemCount { get; set; }
        public Image GroupImage { get; set; }
        public IOutlookGridGroup ParentGroup { get; set; }
        public OutlookGridGroupCollection Children { get; set; } = new OutlookGridGroupCollection();
        public List<OutlookGridRow> Rows { get; set; } = new List<OutlookGridRow>();
        public string ColumnName { get; set; } = string.Empty;

        /// <summary>A new group of the same kind, with no rows or children.</summary>
        public virtual object Clone()
        {
            var g = (OutlookGridDefaultGroup)MemberwiseClone();
            g.Children = new OutlookGridGroupCollection();
            g.Rows = new List<OutlookGridRow>();
            return g;
        }
    }

    public class OutlookGridGroupCollection
    {
        public OutlookGridGroupCollection()
        {
        }

        public OutlookGridGroupCollection(IOutlookGridGroup parentGroup)
        {
            ParentGroup = parentGroup;
        }

        public IOutlookGridGroup ParentGroup { get; set; }
        public List<IOutlookGridGroup> List { get; } = new List<IOutlookGridGroup>();
        public int Count => List.Count;
        public IOutlookGridGroup this[int index] => List[index];
        public void Add(IOutlookGridGroup group) => List.Add(group);
        public void Clear() => List.Clear();
    }

    /// <summary>A row of the grid; a group's header row has IsGroupRow set and its Group.</summary>
    public class OutlookGridRow : DataGridViewRow
    {
        public OutlookGridRow()
        {
        }

        public OutlookGridRow(IOutlookGridGroup group, bool isGroupRow)
        {
            Group = group;
            IsGroupRow = isGroupRow;
        }

        public bool IsGroupRow { get; set; }
        public IOutlookGridGroup Group { get; set; }
        public bool Collapsed { get; set; }

        public override object Clone()
        {
            var r = (OutlookGridRow)base.Clone();
            r.IsGroupRow = IsGroupRow;
            r.Group = Group;
            r.Collapsed = Collapsed;
            return r;
        }
    }

    public class OutlookGridGroupImageEventArgs : EventArgs
    {
        public OutlookGridGroupImageEventArgs(OutlookGridRow row)
        {
            Row = row;
        }

        public OutlookGridRow Row { get; }
    }

    /// <summary>Shows the grouped columns of its grid.</summary>
    public class KryptonOutlookGridGroupBox : Panel
    {
        /// <summary>
        /// This stub's box only lists the grouped column headers as text and takes no input. The
        /// Krypton group box lets users drag column headers into it to group on them.
        /// </summary>
        private readonly Label label = new Label { Dock = DockStyle.Fill, TextAlign = ContentAlignment.MiddleLeft };

        public KryptonOutlookGridGroupBox()
        {
            Controls.Add(label);
        }

        internal void ShowGroups(IEnumerable<string> headers)
        {
            label.Text = string.Join(" > ", headers);
        }
    }

    /// <summary>
    /// A grid whose rows are kept apart (InternalRows) and shown by Fill: with grouped columns, one
    /// header row a group, then its rows unless the group is collapsed; a click on a header row
    /// collapses or expands it.
    /// </summary>
    public class KryptonOutlookGrid : KryptonDataGridView
    {
        private sealed class GroupedColumn
        {
            public string Name;
            public SortOrder Order;
            public IOutlookGridGroup Template;
        }

        private readonly List<OutlookGridRow> internalRows = new List<OutlookGridRow>();
        private readonly List<GroupedColumn> grouped = new List<GroupedColumn>();
        private readonly Dictionary<string, SortOrder> sorts = new Dictionary<string, SortOrder>();
        private bool rendering;

        public KryptonOutlookGrid()
        {
            RowTemplate = new OutlookGridRow();
        }

        public event EventHandler<OutlookGridGroupImageEventArgs> GroupImageClick;

        public List<OutlookGridRow> InternalRows => internalRows;
        public OutlookGridGroupCollection GroupCollection { get; set; } = new OutlookGridGroupCollection();
        public KryptonOutlookGridGroupBox GroupBox { get; set; }
        public FillMode FillMode { get; set; }
        public int PreviousSelectedGroupRow { get; set; } = -1;
        public bool ShowLines { get; set; }
        public bool HideColumnOnGrouping { get; set; }

        /// <summary>
        /// The body is empty in this stub, so the group box never reports anything to the grid; in
        /// the Krypton grid, this method wires the group box's events to the grid.
        /// </summary>
        public void RegisterGroupBoxEvents()
        {
        }

        /// <summary>Takes a column into the grid's sort and group choices.</summary>
        public void AddInternalColumn(DataGridViewColumn column, IOutlookGridGroup group, SortOrder sortDirection, int groupIndex, int sortIndex)
        {
            // In this stub, sortIndex is ignored, and groupIndex only decides whether the column
            // is grouped, so the grouping order is the order of the calls. In the Krypton grid,
            // both indexes set the column's place in the group and sort order.
            sorts[column.Name] = sortDirection;
            if (groupIndex >= 0) GroupColumn(column.Name, sortDirection, group);
        }

        public void GroupColumn(string columnName, SortOrder sortDirection, IOutlookGridGroup group)
        {
            grouped.RemoveAll(g => g.Name == columnName);
            grouped.Add(new GroupedColumn { Name = columnName, Order = sortDirection, Template = group ?? new OutlookGridDefaultGroup() });
        }

        public void ClearGroups()
        {
            grouped.Clear();
            GroupCollection.Clear();
        }

        public void ClearInternalRows()
        {
            internalRows.Clear();
        }

        public void ClearEverything()
        {
            ClearGroups();
            ClearInternalRows();
            sorts.Clear();
            Rows.Clear();
        }

        public void AssignRows(List<OutlookGridRow> rows)
        {
            internalRows.Clear();
            internalRows.AddRange(rows);
        }

        public void ForceRefreshGroupBox()
        {
            GroupBox?.ShowGroups(grouped.Select(g => Columns.Contains(g.Name) ? Columns[g.Name].HeaderText : g.Name));
        }

        /// <summary>Groups the internal rows on the grouped columns and shows them.</summary>
        public void Fill()
        {
            GroupCollection.Clear();
            if (grouped.Count > 0) Build(internalRows, 0, null, GroupCollection);
            foreach (var g in grouped)
            {
                if (Columns.Contains(g.Name)) Columns[g.Name].Visible = !HideColumnOnGrouping;
            }
            Render();
        }

        private void Build(IEnumerable<OutlookGridRow> rows, int level, IOutlookGridGroup parent, OutlookGridGroupCollection target)
        {
            var col = grouped[level];
            int index = Columns.Contains(col.Name) ? Columns[col.Name].Index : -1;
            var groups = rows.GroupBy(r => index >= 0 && index < r.Cells.Count ? r.Cells[index].Value : null);
            groups = col.Order == SortOrder.Descending
                ? groups.OrderByDescending(g => g.Key, Comparer<object>.Create(CompareValues))
                : groups.OrderBy(g => g.Key, Comparer<object>.Create(CompareValues));
            foreach (var g in groups)
            {
                var grp = (IOutlookGridGroup)col.Template.Clone();
                grp.Value = g.Key;
                grp.Text = g.Key == null || g.Key == DBNull.Value ? "(null)" : Convert.ToString(g.Key);
                grp.Level = level;
                grp.ParentGroup = parent;
                grp.ColumnName = col.Name;
                grp.Rows = g.ToList();
                grp.ItemCount = grp.Rows.Count;
                foreach (var r in grp.Rows) r.Group = grp;
                if (level + 1 < grouped.Count) Build(grp.Rows, level + 1, grp, grp.Children);
                target.Add(grp);
            }
        }

        private static int CompareValues(object a, object b)
        {
            if (a == null || a == DBNull.Value) return b == null || b == DBNull.Value ? 0 : -1;
            if (b == null || b == DBNull.Value) return 1;
            if (a is IComparable ca && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCulture);
        }

        /// <summary>Shows the groups as they are now: header rows, and the rows of open groups.</summary>
        private void Render()
        {
            if (rendering) return;
            rendering = true;
            try
            {
                Rows.Clear();
                if (grouped.Count == 0 || GroupCollection.Count == 0)
                {
                    foreach (var r in internalRows) Rows.Add(r);
                    return;
                }
                foreach (var g in GroupCollection.List) RenderGroup(g);
            }
            finally
            {
                rendering = false;
            }
        }

        private void RenderGroup(IOutlookGridGroup g)
        {
            var header = new OutlookGridRow(g, true) { Collapsed = g.Collapsed };
            header.CreateCells(this);
            header.ReadOnly = true;
            foreach (DataGridViewColumn c in Columns)
            {
                if (c.Visible && header.Cells[c.Index] is DataGridViewTextBoxCell)
                {
                    header.Cells[c.Index].ValueType = typeof(string);
                    header.Cells[c.Index].Value = (g.Collapsed ? "+ " : "- ") + g.Text + " (" + g.ItemCount + ")";
                    break;
                }
            }
            header.DefaultCellStyle.Font = new Font(DefaultCellStyle.Font ?? Font, FontStyle.Bold);
            Rows.Add(header);
            if (g.Collapsed) return;
            if (g.Children.Count > 0)
            {
                foreach (var c in g.Children.List) RenderGroup(c);
            }
            else
            {
                foreach (var r in g.Rows) Rows.Add(r);
            }
        }

        /// <summary>Shows the groups again (after a group was collapsed or expanded) and repaints.</summary>
        public override void Refresh()
        {
            if (grouped.Count > 0 && GroupCollection.Count > 0) Render();
            base.Refresh();
        }

        public void CollapseAll()
        {
            SetCollapsed(GroupCollection, true);
            Render();
        }

        public void ExpandAll()
        {
            SetCollapsed(GroupCollection, false);
            Render();
        }

        private static void SetCollapsed(OutlookGridGroupCollection groups, bool collapsed)
        {
            foreach (var g in groups.List)
            {
                g.Collapsed = collapsed;
                SetCollapsed(g.Children, collapsed);
            }
        }

        protected override void OnCellMouseClick(DataGridViewCellMouseEventArgs e)
        {
            base.OnCellMouseClick(e);
            if (e.RowIndex < 0 || e.RowIndex >= Rows.Count) return;
            if (Rows[e.RowIndex] is OutlookGridRow row && row.IsGroupRow && row.Group != null)
            {
                row.Group.Collapsed = !row.Group.Collapsed;
                GroupImageClick?.Invoke(this, new OutlookGridGroupImageEventArgs(row));
                BeginInvoke((MethodInvoker)Render);
            }
        }
    }
}
