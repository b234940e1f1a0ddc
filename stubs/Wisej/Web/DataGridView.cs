// Stand-in for Wisej.Web.DataGridView: columns, rows and cells, bound to a DataTable/DataView or filled by hand, with selection and editing.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;

namespace Wisej.Web
{
    public class DataGridView : Control
    {
        private object _dataSource;
        private string _dataMember = "";
        private DataView _view;
        private readonly List<DataGridViewRow> _rows = new List<DataGridViewRow>();
        private DataGridViewCell _currentCell;
        private bool _rebuilding;
        private readonly Dictionary<long, string> _cellErrors = new Dictionary<long, string>();

        public DataGridView()
        {
            Columns = new DataGridViewColumnCollection(this);
            Rows = new DataGridViewRowCollection(this);
            Size = new Size(240, 150);
        }

        public DataGridViewColumnCollection Columns { get; }

        public DataGridViewRowCollection Rows { get; }

        internal List<DataGridViewRow> RowList => _rows;

        #region Settings

        public bool ReadOnly { get; set; }
        public bool AutoGenerateColumns { get; set; } = true;
        public bool AllowUserToAddRows { get; set; } = true;
        public bool AllowUserToDeleteRows { get; set; } = true;
        public bool AllowUserToOrderColumns { get; set; }
        public bool AllowUserToResizeColumns { get; set; } = true;
        public bool AllowUserToResizeRows { get; set; } = true;
        public bool AllowSortingDataSource { get; set; }
        public bool ShowColumnVisibilityMenu { get; set; } = true;
        public bool ShowCellErrors { get; set; } = true;
        public bool ShowRowErrors { get; set; } = true;
        public bool RowHeadersVisible { get; set; } = true;
        public bool ColumnHeadersVisible { get; set; } = true;
        public int RowHeadersWidth { get; set; } = 41;
        public int ColumnHeadersHeight { get; set; } = 23;
        public int DefaultRowHeight { get; set; } = 22;
        public bool MultiSelect { get; set; } = true;
        public bool VirtualMode { get; set; }
        public bool KeepSameRowHeight { get; set; }
        public DataGridViewSelectionMode SelectionMode { get; set; } = DataGridViewSelectionMode.RowHeaderSelect;
        public DataGridViewAutoSizeColumnsMode AutoSizeColumnsMode { get; set; } = DataGridViewAutoSizeColumnsMode.None;
        public DataGridViewAutoSizeRowsMode AutoSizeRowsMode { get; set; }
        public DataGridViewEditMode EditMode { get; set; }
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Both;
        public BorderStyle BorderStyle { get; set; } = BorderStyle.Solid;
        public DataGridViewCellStyle DefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewCellStyle AlternatingRowsDefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewCellStyle ColumnHeadersDefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewCellStyle RowHeadersDefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewCellStyle RowsDefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewRow RowTemplate { get; set; } = new DataGridViewRow();
        public DataGridViewColumnHeadersHeightSizeMode ColumnHeadersHeightSizeMode { get; set; }
        public DataGridViewRowHeadersWidthSizeMode RowHeadersWidthSizeMode { get; set; }
        public int FirstDisplayedScrollingRowIndex { get; set; }
        public Color GridColor { get; set; }
        public Color BackgroundColor { get; set; }

        public int RowCount
        {
            get => _rows.Count;
            set
            {
                if (_view != null)
                    throw new InvalidOperationException("RowCount cannot be set on a bound grid.");
                while (_rows.Count > value)
                    Rows.RemoveAt(_rows.Count - 1);
                while (_rows.Count < value)
                    Rows.Add();
            }
        }

        public int ColumnCount
        {
            get => Columns.Count;
            set
            {
                while (Columns.Count > value)
                    Columns.RemoveAt(Columns.Count - 1);
                while (Columns.Count < value)
                    Columns.Add(new DataGridViewTextBoxColumn { Name = "Column" + (Columns.Count + 1) });
            }
        }

        #endregion

        #region Data source

        public object DataSource
        {
            get => _dataSource;
            set
            {
                _dataSource = value;
                Bind();
                OnDataSourceChanged(EventArgs.Empty);
            }
        }

        public string DataMember
        {
            get => _dataMember;
            set
            {
                _dataMember = value ?? "";
                if (_dataSource != null)
                    Bind();
            }
        }

        /// <summary>The table the grid is bound to, or null.</summary>
        internal DataTable BoundTable => _view?.Table;

        private void Bind()
        {
            if (_view != null)
                _view.ListChanged -= View_ListChanged;
            _view = null;
            object source = _dataSource;
            if (source is DataSet ds)
                source = string.IsNullOrEmpty(_dataMember) ? (ds.Tables.Count > 0 ? ds.Tables[0] : null) : ds.Tables[_dataMember];
            if (source is DataTable dt)
                _view = dt.DefaultView;
            else if (source is DataView dv)
                _view = dv;
            else if (source is IListSource ls && ls.GetList() is DataView lv)
                _view = lv;

            if (_view != null)
            {
                if (AutoGenerateColumns)
                {
                    foreach (DataColumn dc in _view.Table.Columns)
                    {
                        if (!Columns.Cast<DataGridViewColumn>().Any(c => string.Equals(c.DataPropertyName, dc.ColumnName, StringComparison.OrdinalIgnoreCase)))
                        {
                            var col = dc.DataType == typeof(bool) ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
                            col.Name = dc.ColumnName;
                            col.HeaderText = dc.Caption;
                            col.DataPropertyName = dc.ColumnName;
                            Columns.Add(col);
                        }
                    }
                }
                _view.ListChanged += View_ListChanged;
                RebuildBoundRows();
            }
            else
            {
                _rows.Clear();
                _currentCell = null;
                if (source is IEnumerable list && !(source is string))
                {
                    foreach (var item in list)
                    {
                        var row = new DataGridViewRow { DataBoundItemInternal = item };
                        row.Attach(this);
                        _rows.Add(row);
                    }
                }
            }
            OnDataBindingComplete(new DataGridViewBindingCompleteEventArgs(ListChangedType.Reset));
        }

        private void View_ListChanged(object sender, ListChangedEventArgs e)
        {
            if (!_rebuilding)
                RebuildBoundRows();
        }

        /// <summary>One row per row of the view; rows of data rows already shown keep their object and selection.</summary>
        private void RebuildBoundRows()
        {
            _rebuilding = true;
            try
            {
                var old = _rows.Where(r => r.DataBoundItemInternal is DataRowView).ToDictionary(r => ((DataRowView)r.DataBoundItemInternal).Row, r => r);
                var oldCurrentRow = _currentCell?.OwningRow;
                int oldColumn = _currentCell?.ColumnIndex ?? -1;
                int before = _rows.Count;
                _rows.Clear();
                foreach (DataRowView drv in _view)
                {
                    if (!old.TryGetValue(drv.Row, out var row))
                        row = new DataGridViewRow();
                    row.DataBoundItemInternal = drv;
                    row.Attach(this);
                    _rows.Add(row);
                }
                if (oldCurrentRow != null && !_rows.Contains(oldCurrentRow))
                    _currentCell = null;
                else if (oldCurrentRow != null && oldColumn >= 0 && oldColumn < Columns.Count)
                    _currentCell = oldCurrentRow.Cells[oldColumn];
                if (_rows.Count > before)
                    OnRowsAdded(new DataGridViewRowsAddedEventArgs(before, _rows.Count - before));
            }
            finally
            {
                _rebuilding = false;
            }
        }

        public event EventHandler DataSourceChanged;
        public event DataGridViewBindingCompleteEventHandler DataBindingComplete;

        protected virtual void OnDataSourceChanged(EventArgs e) => DataSourceChanged?.Invoke(this, e);
        protected virtual void OnDataBindingComplete(DataGridViewBindingCompleteEventArgs e) => DataBindingComplete?.Invoke(this, e);

        #endregion

        #region Cells

        public DataGridViewCell this[int columnIndex, int rowIndex]
        {
            get => Rows[rowIndex].Cells[columnIndex];
            set => Rows[rowIndex].Cells[columnIndex] = value;
        }

        public DataGridViewCell this[string columnName, int rowIndex] => Rows[rowIndex].Cells[columnName];

        public DataGridViewCell this[DataGridViewColumn column, int rowIndex] => Rows[rowIndex].Cells[column.Index];

        /// <summary>The value of a cell: the bound data row's field, or the cell's own value.</summary>
        internal object GetCellValue(DataGridViewRow row, int columnIndex, object own)
        {
            var col = Columns[columnIndex];
            if (row.DataBoundItemInternal is DataRowView drv && !string.IsNullOrEmpty(col.DataPropertyName) && drv.Row.Table.Columns.Contains(col.DataPropertyName))
            {
                if (drv.Row.RowState == DataRowState.Deleted)
                    return null;
                return drv[col.DataPropertyName];
            }
            if (row.DataBoundItemInternal != null && !(row.DataBoundItemInternal is DataRowView) && !string.IsNullOrEmpty(col.DataPropertyName))
                return ListControl.Member(row.DataBoundItemInternal, col.DataPropertyName);
            return own;
        }

        /// <summary>Stores a cell value (into the bound data row when there is one); true when stored there.</summary>
        internal bool SetCellValue(DataGridViewRow row, int columnIndex, object value)
        {
            var col = Columns[columnIndex];
            if (row.DataBoundItemInternal is DataRowView drv && !string.IsNullOrEmpty(col.DataPropertyName) && drv.Row.Table.Columns.Contains(col.DataPropertyName))
            {
                var dc = drv.Row.Table.Columns[col.DataPropertyName];
                object v = value == null ? DBNull.Value : value;
                if (!(v is DBNull) && !dc.DataType.IsInstanceOfType(v))
                    v = Convert.ChangeType(v, dc.DataType, CultureInfo.CurrentCulture);
                _rebuilding = true;
                try
                {
                    drv.Row[dc] = v;
                }
                finally
                {
                    _rebuilding = false;
                }
                return true;
            }
            return false;
        }

        internal void RaiseCellValueChanged(int columnIndex, int rowIndex)
        {
            OnCellValueChanged(new DataGridViewCellEventArgs(columnIndex, rowIndex));
        }

        public void SetCellErrorText(int rowIndex, int columnIndex, string text)
        {
            this[columnIndex, rowIndex].ErrorText = text ?? "";
        }

        /// <summary>The text the browser shows for a cell, after CellFormatting.</summary>
        internal string FormatCell(DataGridViewCell cell)
        {
            var col = cell.OwningColumn;
            object value = cell.Value;
            // The real grid formats with the cell's inherited style, built from the cell, row,
            // column and grid styles. This stub uses the column's DefaultCellStyle only when that
            // style has a Format, otherwise the grid's DefaultCellStyle, and it never applies
            // FormatProvider.
            var style = new DataGridViewCellStyle(col.DefaultCellStyle.Format != null ? col.DefaultCellStyle : DefaultCellStyle);
            var e = new DataGridViewCellFormattingEventArgs(cell.ColumnIndex, cell.RowIndex, value, typeof(string), style);
            OnCellFormatting(e);
            value = e.Value;
            if (e.FormattingApplied && value is string s)
                return s;
            if (col is DataGridViewButtonColumn bc && bc.UseColumnTextForButtonValue)
                return bc.Text ?? "";
            if (value == null || value is DBNull)
                return style.NullValue as string ?? "";
            if (!string.IsNullOrEmpty(style.Format) && value is IFormattable f)
                return f.ToString(style.Format, CultureInfo.CurrentCulture);
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        #endregion

        #region Selection

        public DataGridViewCell CurrentCell
        {
            get => _currentCell != null && _rows.Contains(_currentCell.OwningRow) ? _currentCell : null;
            set => SetCurrentCell(value);
        }

        public DataGridViewRow CurrentRow => CurrentCell?.OwningRow;

        public Point CurrentCellAddress => CurrentCell == null ? new Point(-1, -1) : new Point(CurrentCell.ColumnIndex, CurrentCell.RowIndex);

        private void SetCurrentCell(DataGridViewCell cell)
        {
            var old = CurrentCell;
            if (old == cell)
                return;
            if (old != null)
            {
                OnCellLeave(new DataGridViewCellEventArgs(old.ColumnIndex, old.RowIndex));
                if (cell == null || old.OwningRow != cell.OwningRow)
                    OnRowLeave(new DataGridViewCellEventArgs(old.ColumnIndex, old.RowIndex));
            }
            _currentCell = cell;
            if (cell != null)
            {
                if (old == null || old.OwningRow != cell.OwningRow)
                    OnRowEnter(new DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex));
                OnCellEnter(new DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex));
                if (SelectionMode == DataGridViewSelectionMode.FullRowSelect)
                    SelectOnly(cell.OwningRow, null);
                else
                    SelectOnly(null, cell);
            }
            OnCurrentCellChanged(EventArgs.Empty);
        }

        private void SelectOnly(DataGridViewRow row, DataGridViewCell cell)
        {
            foreach (var r in _rows)
            {
                r.SetSelected(r == row);
                foreach (DataGridViewCell c in r.Cells)
                    c.SetSelected(c == cell);
            }
            OnSelectionChanged(EventArgs.Empty);
        }

        internal void SelectionChangedInternal() => OnSelectionChanged(EventArgs.Empty);

        public DataGridViewSelectedRowCollection SelectedRows =>
            new DataGridViewSelectedRowCollection(_rows.Where(r => r.Selected).ToList());

        public DataGridViewSelectedCellCollection SelectedCells =>
            new DataGridViewSelectedCellCollection(_rows.SelectMany(r => r.Cells.Cast<DataGridViewCell>().Where(c => c.Selected || r.Selected)).ToList());

        public DataGridViewSelectedColumnCollection SelectedColumns =>
            new DataGridViewSelectedColumnCollection(Columns.Cast<DataGridViewColumn>().Where(c => c.Selected).ToList());

        public void ClearSelection()
        {
            foreach (var r in _rows)
            {
                r.SetSelected(false);
                foreach (DataGridViewCell c in r.Cells)
                    c.SetSelected(false);
            }
            OnSelectionChanged(EventArgs.Empty);
        }

        public void SelectAll()
        {
            foreach (var r in _rows)
                r.SetSelected(true);
            OnSelectionChanged(EventArgs.Empty);
        }

        #endregion

        #region Sorting and editing

        public DataGridViewColumn SortedColumn { get; private set; }

        public SortOrder SortOrder { get; private set; }

        public void Sort(DataGridViewColumn column, ListSortDirection direction)
        {
            SortedColumn = column;
            SortOrder = direction == ListSortDirection.Ascending ? SortOrder.Ascending : SortOrder.Descending;
            if (_view != null && !string.IsNullOrEmpty(column.DataPropertyName))
            {
                _view.Sort = "[" + column.DataPropertyName + "]" + (direction == ListSortDirection.Descending ? " DESC" : "");
            }
            else
            {
                var sorted = direction == ListSortDirection.Ascending
                    ? _rows.OrderBy(r => r.Cells[column.Index].Value, ValueComparer.Instance).ToList()
                    : _rows.OrderByDescending(r => r.Cells[column.Index].Value, ValueComparer.Instance).ToList();
                _rows.Clear();
                _rows.AddRange(sorted);
            }
            OnSorted(EventArgs.Empty);
        }

        /// <summary>
        /// This stub reorders the rows even when a data source is set. The real grid throws
        /// InvalidOperationException from Sort(IComparer) on a data-bound grid.
        /// </summary>
        public void Sort(IComparer comparer)
        {
            var sorted = _rows.Cast<object>().ToList();
            sorted.Sort(comparer.Compare);
            _rows.Clear();
            _rows.AddRange(sorted.Cast<DataGridViewRow>());
            OnSorted(EventArgs.Empty);
        }

        private sealed class ValueComparer : IComparer<object>
        {
            public static readonly ValueComparer Instance = new ValueComparer();

            public int Compare(object x, object y)
            {
                if (x is DBNull) x = null;
                if (y is DBNull) y = null;
                if (x == null || y == null)
                    return x == null ? (y == null ? 0 : -1) : 1;
                if (x is IComparable cx && x.GetType() == y.GetType())
                    return cx.CompareTo(y);
                return string.Compare(Convert.ToString(x), Convert.ToString(y), StringComparison.CurrentCulture);
            }
        }

        public bool IsCurrentCellInEditMode => EditingControl != null;

        public Control EditingControl { get; private set; }

        /// <summary>
        /// This stub opens no editor. BeginEdit only reports whether there is a current cell that
        /// is not read-only, and IsCurrentCellInEditMode stays false. The real grid puts the
        /// current cell into edit mode and shows its editing control.
        /// </summary>
        public bool BeginEdit(bool selectAll) => CurrentCell != null && !CurrentCell.ReadOnly;

        /// <summary>
        /// EndEdit, CancelEdit and CommitEdit always return true and change nothing in this stub.
        /// The real methods commit or discard the pending edit and can return false when the value
        /// cannot be committed.
        /// </summary>
        public bool EndEdit() => true;

        public bool CancelEdit() => true;

        public bool CommitEdit(DataGridViewDataErrorContexts context) => true;

        /// <summary>
        /// A cell typed into and left, as the user does it: the editor holds the text while
        /// CellValidating runs, then the parsed value goes into the cell.
        /// </summary>
        internal void EditCell(DataGridViewCell cell, string text)
        {
            if (ReadOnly || cell.ReadOnly)
                throw new Wisej.Core.RefusedException("The cell is read-only.");
            CurrentCell = cell;
            var begin = new DataGridViewCellCancelEventArgs(cell.ColumnIndex, cell.RowIndex);
            OnCellBeginEdit(begin);
            if (begin.Cancel)
                return;
            var editor = new TextBox { Name = "editor", Text = text ?? "" };
            EditingControl = editor;
            Controls.Add(editor);
            try
            {
                var validating = new DataGridViewCellValidatingEventArgs(cell.ColumnIndex, cell.RowIndex, editor.Text);
                OnCellValidating(validating);
                if (validating.Cancel)
                    return;
                object value = text;
                var type = cell.ValueType;
                try
                {
                    if (cell.OwningColumn is DataGridViewCheckBoxColumn)
                        value = CheckBox.ParseBool(text);
                    else if (string.IsNullOrEmpty(text))
                        value = type == null || type == typeof(string) ? "" : (object)DBNull.Value;
                    else if (type != null && type != typeof(object) && type != typeof(string))
                        value = Convert.ChangeType(text, Nullable.GetUnderlyingType(type) ?? type, CultureInfo.CurrentCulture);
                }
                catch (Exception ex)
                {
                    var de = new DataGridViewDataErrorEventArgs(ex, cell.ColumnIndex, cell.RowIndex, DataGridViewDataErrorContexts.Parsing | DataGridViewDataErrorContexts.Commit);
                    OnDataError(de);
                    if (de.ThrowException)
                        throw;
                    return;
                }
                cell.Value = value;
                OnCellValidated(new DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex));
                OnCellEndEdit(new DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex));
            }
            finally
            {
                EditingControl = null;
                Controls.Remove(editor);
                editor.Dispose();
            }
        }

        #endregion

        #region Summary rows

        /// <summary>
        /// Adds rows that total the summary column: one at the top or bottom for the whole grid, or
        /// one above or below each run of rows with the same value in the group column.
        /// </summary>
        public int AddSummaryRows(SummaryType summaryType, SummaryRowPosition position, DataGridViewColumn groupColumn, DataGridViewColumn summaryColumn, DataGridViewCellStyle style = null, string format = null)
        {
            if (summaryColumn == null)
                return 0;
            var data = _rows.Where(r => !r.IsSummaryRow).ToList();
            bool whole = position == SummaryRowPosition.Top || position == SummaryRowPosition.TopFrozen || position == SummaryRowPosition.Bottom || position == SummaryRowPosition.BottomFrozen || groupColumn == null;
            var groups = new List<List<DataGridViewRow>>();
            if (whole)
                groups.Add(data);
            else
            {
                List<DataGridViewRow> run = null;
                object key = new object();
                foreach (var r in data)
                {
                    var k = r.Cells[groupColumn.Index].Value;
                    if (run == null || !Equals(k, key))
                    {
                        run = new List<DataGridViewRow>();
                        groups.Add(run);
                        key = k;
                    }
                    run.Add(r);
                }
            }
            int added = 0;
            foreach (var g in groups)
            {
                var values = g.Select(r => r.Cells[summaryColumn.Index].Value).Where(v => v != null && !(v is DBNull)).ToList();
                object result;
                switch (summaryType)
                {
                    case SummaryType.Count: result = values.Count; break;
                    case SummaryType.Average: result = values.Count == 0 ? 0m : values.Average(v => Convert.ToDecimal(v)); break;
                    case SummaryType.Min: result = values.Count == 0 ? null : (object)values.Min(v => Convert.ToDecimal(v)); break;
                    case SummaryType.Max: result = values.Count == 0 ? null : (object)values.Max(v => Convert.ToDecimal(v)); break;
                    default: result = values.Sum(v => Convert.ToDecimal(v)); break;
                }
                var summary = new DataGridViewRow { IsSummaryRow = true };
                summary.Attach(this);
                summary.Cells[summaryColumn.Index].Value = result;
                if (groupColumn != null && !whole && g.Count > 0)
                    summary.Cells[groupColumn.Index].Value = g[0].Cells[groupColumn.Index].Value;
                int at;
                if (position == SummaryRowPosition.Top || position == SummaryRowPosition.TopFrozen)
                    at = 0;
                else if (position == SummaryRowPosition.Above)
                    at = g.Count > 0 ? _rows.IndexOf(g[0]) : 0;
                else if (whole || g.Count == 0)
                    at = _rows.Count;
                else
                    at = _rows.IndexOf(g[g.Count - 1]) + 1;
                _rows.Insert(at, summary);
                added++;
            }
            return added;
        }

        public void RemoveSummaryRows()
        {
            _rows.RemoveAll(r => r.IsSummaryRow);
        }

        #endregion

        #region Events

        public event DataGridViewCellEventHandler CellClick;
        public event DataGridViewCellEventHandler CellContentClick;
        public event DataGridViewCellEventHandler CellDoubleClick;
        public event DataGridViewCellEventHandler CellContentDoubleClick;
        public event DataGridViewCellEventHandler CellValueChanged;
        public event DataGridViewCellEventHandler CellEnter;
        public event DataGridViewCellEventHandler CellLeave;
        public event DataGridViewCellEventHandler CellEndEdit;
        public event DataGridViewCellEventHandler CellValidated;
        public event DataGridViewCellEventHandler CellMouseEnter;
        public event DataGridViewCellEventHandler CellMouseLeave;
        public event DataGridViewCellEventHandler RowEnter;
        public event DataGridViewCellEventHandler RowLeave;
        public event DataGridViewCellCancelEventHandler CellBeginEdit;
        public event DataGridViewCellValidatingEventHandler CellValidating;
        public event DataGridViewCellFormattingEventHandler CellFormatting;
        public event DataGridViewDataErrorEventHandler DataError;
        public event DataGridViewRowCancelEventHandler UserDeletingRow;
        public event DataGridViewRowEventHandler UserDeletedRow;
        public event DataGridViewRowEventHandler UserAddedRow;
        public event DataGridViewRowsAddedEventHandler RowsAdded;
        public event DataGridViewRowsRemovedEventHandler RowsRemoved;
        public event DataGridViewCellMouseEventHandler CellMouseClick;
        public event DataGridViewCellMouseEventHandler ColumnHeaderMouseClick;
        public event EventHandler SelectionChanged;
        public event EventHandler CurrentCellChanged;
        public event EventHandler Sorted;

        protected virtual void OnCellClick(DataGridViewCellEventArgs e) => CellClick?.Invoke(this, e);
        protected virtual void OnCellContentClick(DataGridViewCellEventArgs e) => CellContentClick?.Invoke(this, e);
        protected virtual void OnCellDoubleClick(DataGridViewCellEventArgs e) => CellDoubleClick?.Invoke(this, e);
        protected virtual void OnCellContentDoubleClick(DataGridViewCellEventArgs e) => CellContentDoubleClick?.Invoke(this, e);
        protected virtual void OnCellValueChanged(DataGridViewCellEventArgs e) => CellValueChanged?.Invoke(this, e);
        protected virtual void OnCellEnter(DataGridViewCellEventArgs e) => CellEnter?.Invoke(this, e);
        protected virtual void OnCellLeave(DataGridViewCellEventArgs e) => CellLeave?.Invoke(this, e);
        protected virtual void OnCellEndEdit(DataGridViewCellEventArgs e) => CellEndEdit?.Invoke(this, e);
        protected virtual void OnCellValidated(DataGridViewCellEventArgs e) => CellValidated?.Invoke(this, e);
        protected virtual void OnCellMouseEnter(DataGridViewCellEventArgs e) => CellMouseEnter?.Invoke(this, e);
        protected virtual void OnCellMouseLeave(DataGridViewCellEventArgs e) => CellMouseLeave?.Invoke(this, e);
        protected virtual void OnRowEnter(DataGridViewCellEventArgs e) => RowEnter?.Invoke(this, e);
        protected virtual void OnRowLeave(DataGridViewCellEventArgs e) => RowLeave?.Invoke(this, e);
        protected virtual void OnCellBeginEdit(DataGridViewCellCancelEventArgs e) => CellBeginEdit?.Invoke(this, e);
        protected virtual void OnCellValidating(DataGridViewCellValidatingEventArgs e) => CellValidating?.Invoke(this, e);
        protected virtual void OnCellFormatting(DataGridViewCellFormattingEventArgs e) => CellFormatting?.Invoke(this, e);
        protected virtual void OnDataError(DataGridViewDataErrorEventArgs e) => DataError?.Invoke(this, e);
        protected virtual void OnUserDeletingRow(DataGridViewRowCancelEventArgs e) => UserDeletingRow?.Invoke(this, e);
        protected virtual void OnUserDeletedRow(DataGridViewRowEventArgs e) => UserDeletedRow?.Invoke(this, e);
        protected virtual void OnUserAddedRow(DataGridViewRowEventArgs e) => UserAddedRow?.Invoke(this, e);
        protected virtual void OnRowsAdded(DataGridViewRowsAddedEventArgs e) => RowsAdded?.Invoke(this, e);
        protected virtual void OnRowsRemoved(DataGridViewRowsRemovedEventArgs e) => RowsRemoved?.Invoke(this, e);
        protected virtual void OnCellMouseClick(DataGridViewCellMouseEventArgs e) => CellMouseClick?.Invoke(this, e);
        protected virtual void OnColumnHeaderMouseClick(DataGridViewCellMouseEventArgs e) => ColumnHeaderMouseClick?.Invoke(this, e);
        protected virtual void OnSelectionChanged(EventArgs e) => SelectionChanged?.Invoke(this, e);
        protected virtual void OnCurrentCellChanged(EventArgs e) => CurrentCellChanged?.Invoke(this, e);
        protected virtual void OnSorted(EventArgs e) => Sorted?.Invoke(this, e);

        internal void RaiseRowsAdded(int index, int count) => OnRowsAdded(new DataGridViewRowsAddedEventArgs(index, count));
        internal void RaiseRowsRemoved(int index, int count) => OnRowsRemoved(new DataGridViewRowsRemovedEventArgs(index, count));

        #endregion

        #region HTTP interface

        private const int MaxListedRows = 200;

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            var visible = Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).ToList();
            node["columns"] = visible.Select(c => new Dictionary<string, object> { ["index"] = c.Index, ["name"] = c.Name, ["header"] = c.HeaderText ?? "" }).ToArray();
            node["rowCount"] = _rows.Count;
            var rows = new List<object>();
            foreach (var r in _rows.Take(MaxListedRows))
            {
                var cells = new List<string>();
                foreach (var c in visible)
                {
                    string text;
                    try
                    {
                        text = FormatCell(r.Cells[c.Index]);
                    }
                    catch (Exception ex)
                    {
                        text = "#" + ex.GetType().Name;
                    }
                    cells.Add(text);
                }
                var row = new Dictionary<string, object> { ["index"] = r.Index, ["cells"] = cells.ToArray() };
                if (r.Selected)
                    row["selected"] = true;
                if (r.IsSummaryRow)
                    row["summary"] = true;
                var errors = r.Cells.Cast<DataGridViewCell>().Where(c => !string.IsNullOrEmpty(c.ErrorText)).Select(c => c.OwningColumn.Name + ": " + c.ErrorText).ToArray();
                if (errors.Length > 0)
                    row["errors"] = errors;
                rows.Add(row);
            }
            node["rows"] = rows.ToArray();
            if (CurrentCell != null)
                node["currentCell"] = new[] { CurrentCell.RowIndex, CurrentCell.ColumnIndex };
        }

        private DataGridViewCell CellFrom(IDictionary<string, string> args, bool needColumn)
        {
            if (!args.TryGetValue("row", out var sr))
                throw new Wisej.Core.RefusedException("Give the row.");
            int row = int.Parse(sr, CultureInfo.InvariantCulture);
            if (row < 0 || row >= _rows.Count)
                throw new Wisej.Core.RefusedException("No row " + row + ".");
            int col;
            if (args.TryGetValue("col", out var sc))
            {
                col = int.TryParse(sc, NumberStyles.Integer, CultureInfo.InvariantCulture, out var ci) ? ci : (Columns[sc]?.Index ?? -1);
                if (col < 0 || col >= Columns.Count)
                    throw new Wisej.Core.RefusedException("No column " + sc + ".");
            }
            else
            {
                if (needColumn)
                    throw new Wisej.Core.RefusedException("Give the column (col).");
                col = Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Visible)?.Index ?? 0;
            }
            return this[col, row];
        }

        /// <summary>A click on a cell (row, col), or with double=1 a double click.</summary>
        internal override void WebClick(IDictionary<string, string> args)
        {
            if (!args.ContainsKey("row"))
            {
                base.WebClick(args);
                return;
            }
            if (!Enabled)
                throw new Wisej.Core.RefusedException(Name + " is disabled.");
            var cell = CellFrom(args, false);
            Focus();
            CurrentCell = cell;
            var e = new DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex);
            OnCellMouseClick(new DataGridViewCellMouseEventArgs(cell.ColumnIndex, cell.RowIndex, 0, 0, new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)));
            OnCellClick(e);
            if (cell.OwningColumn is DataGridViewCheckBoxColumn && !ReadOnly && !cell.ReadOnly)
                cell.Value = !(cell.Value is bool b && b);
            OnCellContentClick(e);
            OnClick(EventArgs.Empty);
            if (args.TryGetValue("double", out var dbl) && CheckBox.ParseBool(dbl))
            {
                OnCellDoubleClick(e);
                OnCellContentDoubleClick(e);
                OnDoubleClick(EventArgs.Empty);
            }
        }

        /// <summary>Selects a row (row=) and makes its first cell, or the column given, current.</summary>
        internal override void WebSelect(IDictionary<string, string> args)
        {
            if (!Enabled)
                throw new Wisej.Core.RefusedException(Name + " is disabled.");
            var cell = CellFrom(args, false);
            Focus();
            CurrentCell = cell;
            if (!cell.OwningRow.Selected && SelectionMode != DataGridViewSelectionMode.CellSelect)
            {
                cell.OwningRow.Selected = true;
            }
        }

        /// <summary>Types a value into a cell (row, col) and leaves it.</summary>
        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (!Enabled)
                throw new Wisej.Core.RefusedException(Name + " is disabled.");
            Focus();
            EditCell(CellFrom(args, true), value);
        }

        #endregion
    }

    public enum DataGridViewColumnHeadersHeightSizeMode { EnableResizing, DisableResizing, AutoSize }

    public enum DataGridViewRowHeadersWidthSizeMode { EnableResizing, DisableResizing, AutoSizeToAllHeaders, AutoSizeToDisplayedHeaders, AutoSizeToFirstHeader }

    public class DataGridViewCellStyle
    {
        public DataGridViewCellStyle()
        {
        }

        public DataGridViewCellStyle(DataGridViewCellStyle other)
        {
            if (other == null)
                return;
            Alignment = other.Alignment;
            Format = other.Format;
            BackColor = other.BackColor;
            ForeColor = other.ForeColor;
            Font = other.Font;
            NullValue = other.NullValue;
            FormatProvider = other.FormatProvider;
            WrapMode = other.WrapMode;
            Padding = other.Padding;
            CssStyle = other.CssStyle;
            CssClass = other.CssClass;
            SelectionBackColor = other.SelectionBackColor;
            SelectionForeColor = other.SelectionForeColor;
            BackgroundImageSource = other.BackgroundImageSource;
            BackgroundImageAlign = other.BackgroundImageAlign;
        }

        public DataGridViewContentAlignment Alignment { get; set; }
        public string Format { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public object NullValue { get; set; } = "";
        public IFormatProvider FormatProvider { get; set; }
        public DataGridViewTriState WrapMode { get; set; }
        public Padding Padding { get; set; }
        public string CssStyle { get; set; }
        public string CssClass { get; set; }
        public Color SelectionBackColor { get; set; }
        public Color SelectionForeColor { get; set; }
        public string BackgroundImageSource { get; set; }
        public ContentAlignment BackgroundImageAlign { get; set; }
    }

    public abstract class DataGridViewElement
    {
        public DataGridView DataGridView { get; internal set; }
    }

    public class DataGridViewHeaderCell
    {
        public DataGridViewCellStyle Style { get; set; } = new DataGridViewCellStyle();
        public object Value { get; set; }
        public string ToolTipText { get; set; }
    }

    public class DataGridViewColumn : DataGridViewElement
    {
        private Type _valueType;
        private string _headerText;

        public DataGridViewColumn()
        {
        }

        public DataGridViewColumn(string name, string headerText = null)
        {
            Name = name;
            HeaderText = headerText;
        }

        public string Name { get; set; } = "";

        public string HeaderText
        {
            get => _headerText ?? Name;
            set => _headerText = value;
        }

        public string DataPropertyName { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool Frozen { get; set; }
        public bool Selected { get; set; }
        public bool Resizable { get; set; } = true;
        public int Width { get; set; } = 100;
        public int MinimumWidth { get; set; } = 5;
        public int MaximumWidth { get; set; }
        public float FillWeight { get; set; } = 100;
        public int DisplayIndex { get; set; }
        public object Tag { get; set; }
        public string ToolTipText { get; set; }
        public string CssStyle { get; set; }
        public DataGridViewAutoSizeColumnMode AutoSizeMode { get; set; }
        public DataGridViewColumnSortMode SortMode { get; set; } = DataGridViewColumnSortMode.Automatic;
        public DataGridViewCellStyle DefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewHeaderCell HeaderCell { get; set; } = new DataGridViewHeaderCell();
        public TextBoxInputType InputType { get; } = new TextBoxInputType();

        public int Index => DataGridView == null ? -1 : DataGridView.Columns.IndexOf(this);

        /// <summary>The type of the values: set by hand, or the bound data column's type.</summary>
        public Type ValueType
        {
            get
            {
                if (_valueType != null)
                    return _valueType;
                var table = DataGridView?.BoundTable;
                if (table != null && !string.IsNullOrEmpty(DataPropertyName) && table.Columns.Contains(DataPropertyName))
                    return table.Columns[DataPropertyName].DataType;
                return null;
            }
            set => _valueType = value;
        }

        public virtual void Update()
        {
        }

        public override string ToString() => GetType().Name + " { Name=" + Name + " }";
    }

    public class DataGridViewTextBoxColumn : DataGridViewColumn
    {
        public int MaxInputLength { get; set; } = 32767;
    }

    public class DataGridViewCheckBoxColumn : DataGridViewColumn
    {
        public bool ThreeState { get; set; }
        public object TrueValue { get; set; }
        public object FalseValue { get; set; }
        public object IndeterminateValue { get; set; }
    }

    public class DataGridViewComboBoxColumn : DataGridViewColumn
    {
        public List<object> Items { get; } = new List<object>();
        public object DataSource { get; set; }
        public string DisplayMember { get; set; }
        public string ValueMember { get; set; }
        public int DropDownWidth { get; set; }
        public int MaxDropDownItems { get; set; }
        public ComboBoxStyle DisplayStyle { get; set; }
    }

    public class DataGridViewButtonColumn : DataGridViewColumn
    {
        public string Text { get; set; }
        public bool UseColumnTextForButtonValue { get; set; }
        public string ImageSource { get; set; }
    }

    public class DataGridViewImageColumn : DataGridViewColumn
    {
        public Image Image { get; set; }
        public DataGridViewImageCellLayout ImageLayout { get; set; }
    }

    public enum DataGridViewImageCellLayout { NotSet, Normal, Stretch, Zoom }

    public class DataGridViewDateTimePickerColumn : DataGridViewColumn
    {
        public DateTimePickerFormat Format { get; set; } = DateTimePickerFormat.Short;
        public string CustomFormat { get; set; }
    }

    public class DataGridViewLinkColumn : DataGridViewColumn
    {
        public string Text { get; set; }
        public bool UseColumnTextForLinkValue { get; set; }
    }

    public class DataGridViewColumnCollection : IList<DataGridViewColumn>, IList
    {
        private readonly List<DataGridViewColumn> _list = new List<DataGridViewColumn>();
        private readonly DataGridView _owner;

        public DataGridViewColumnCollection(DataGridView owner)
        {
            _owner = owner;
        }

        public DataGridViewColumn this[int index]
        {
            get => _list[index];
            set => throw new NotSupportedException();
        }

        /// <summary>The column with that name, or null.</summary>
        public DataGridViewColumn this[string name] => _list.FirstOrDefault(c => string.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase));

        public int Count => _list.Count;
        public bool IsReadOnly => false;

        public int Add(DataGridViewColumn column)
        {
            if (column.DataGridView != null)
                throw new InvalidOperationException("The column already belongs to a grid.");
            column.DataGridView = _owner;
            _list.Add(column);
            column.DisplayIndex = _list.Count - 1;
            foreach (var r in _owner.RowList)
                r.ColumnAdded(_list.Count - 1);
            return _list.Count - 1;
        }

        public int Add(string columnName, string headerText) => Add(new DataGridViewTextBoxColumn { Name = columnName, HeaderText = headerText });

        public void AddRange(params DataGridViewColumn[] columns)
        {
            foreach (var c in columns)
                Add(c);
        }

        public bool Contains(string name) => this[name] != null;
        public bool Contains(DataGridViewColumn column) => _list.Contains(column);
        public int IndexOf(DataGridViewColumn column) => _list.IndexOf(column);

        /// <summary>
        /// Unlike Add, this stub's Insert does not refuse a column that already belongs to a grid,
        /// and it leaves DisplayIndex alone. The real collection throws InvalidOperationException
        /// for a column owned by another grid.
        /// </summary>
        public void Insert(int index, DataGridViewColumn column)
        {
            column.DataGridView = _owner;
            _list.Insert(index, column);
            foreach (var r in _owner.RowList)
                r.ColumnAdded(index);
        }

        public bool Remove(DataGridViewColumn column)
        {
            int i = _list.IndexOf(column);
            if (i < 0)
                return false;
            RemoveAt(i);
            return true;
        }

        public void Remove(string name)
        {
            var c = this[name];
            if (c != null)
                Remove(c);
        }

        public void RemoveAt(int index)
        {
            var c = _list[index];
            _list.RemoveAt(index);
            c.DataGridView = null;
            foreach (var r in _owner.RowList)
                r.ColumnRemoved(index);
        }

        public void Clear()
        {
            foreach (var c in _list)
                c.DataGridView = null;
            _list.Clear();
            foreach (var r in _owner.RowList)
                r.ColumnsCleared();
        }

        void ICollection<DataGridViewColumn>.Add(DataGridViewColumn item) => Add(item);
        public void CopyTo(DataGridViewColumn[] array, int arrayIndex) => _list.CopyTo(array, arrayIndex);
        public IEnumerator<DataGridViewColumn> GetEnumerator() => _list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _list.GetEnumerator();

        object IList.this[int index] { get => _list[index]; set => throw new NotSupportedException(); }
        bool IList.IsFixedSize => false;
        int IList.Add(object value) => Add((DataGridViewColumn)value);
        bool IList.Contains(object value) => _list.Contains(value as DataGridViewColumn);
        int IList.IndexOf(object value) => _list.IndexOf(value as DataGridViewColumn);
        void IList.Insert(int index, object value) => Insert(index, (DataGridViewColumn)value);
        void IList.Remove(object value) => Remove((DataGridViewColumn)value);
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => _list;
        void ICollection.CopyTo(Array array, int index) => ((ICollection)_list).CopyTo(array, index);
    }

    public class DataGridViewRow : DataGridViewElement
    {
        private readonly List<DataGridViewCell> _cells = new List<DataGridViewCell>();
        private bool _selected;

        public DataGridViewRow()
        {
            Cells = new DataGridViewCellCollection(this);
        }

        public DataGridViewCellCollection Cells { get; }

        /// <summary>The cell of the column with that index.</summary>
        public DataGridViewCell this[int columnIndex] => Cells[columnIndex];

        /// <summary>The cell of the named column.</summary>
        public DataGridViewCell this[string columnName] => Cells[columnName];

        internal List<DataGridViewCell> CellList => _cells;

        internal object DataBoundItemInternal { get; set; }

        public object DataBoundItem => DataBoundItemInternal;

        public int Index => DataGridView == null ? -1 : DataGridView.RowList.IndexOf(this);

        /// <summary>
        /// This stub keeps no placeholder row for new records, so IsNewRow is always false, even
        /// with AllowUserToAddRows on. The real grid shows that row last, and it reports true.
        /// </summary>
        public bool IsNewRow => false;

        public bool IsSummaryRow { get; internal set; }

        public bool Visible { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool Frozen { get; set; }
        public int Height { get; set; } = 22;
        public int MinimumHeight { get; set; }
        public object Tag { get; set; }
        public string ErrorText { get; set; } = "";
        public DataGridViewCellStyle DefaultCellStyle { get; set; } = new DataGridViewCellStyle();
        public DataGridViewHeaderCell HeaderCell { get; set; } = new DataGridViewHeaderCell();

        /// <summary>The row this one is shown under; a child row of a group.</summary>
        public DataGridViewRow ParentRow { get; set; }

        public bool IsExpanded { get; set; } = true;

        public bool IsParent => DataGridView != null && DataGridView.RowList.Any(r => r.ParentRow == this);

        public IEnumerable<DataGridViewRow> ChildRows => DataGridView?.RowList.Where(r => r.ParentRow == this) ?? Enumerable.Empty<DataGridViewRow>();

        public bool Selected
        {
            get => _selected;
            set
            {
                if (_selected == value)
                    return;
                if (value && DataGridView != null && !DataGridView.MultiSelect)
                    foreach (var r in DataGridView.RowList)
                        r._selected = false;
                _selected = value;
                DataGridView?.SelectionChangedInternal();
            }
        }

        internal void SetSelected(bool value) => _selected = value;

        internal void Attach(DataGridView grid)
        {
            DataGridView = grid;
            while (_cells.Count < grid.Columns.Count)
                ColumnAdded(_cells.Count);
        }

        internal void ColumnAdded(int index)
        {
            var col = DataGridView.Columns[index];
            _cells.Insert(index, new DataGridViewCell { OwningRow = this, OwningColumnInternal = col });
        }

        internal void ColumnRemoved(int index)
        {
            if (index < _cells.Count)
                _cells.RemoveAt(index);
        }

        internal void ColumnsCleared() => _cells.Clear();

        public void SetValues(params object[] values)
        {
            for (int i = 0; i < values.Length && i < _cells.Count; i++)
                _cells[i].Value = values[i];
        }

        /// <summary>
        /// In this stub, CreateCells attaches the row to the grid, which sets its DataGridView and
        /// Index. The real method only builds cells from the grid's columns; the row stays
        /// unattached until it is added to Rows.
        /// </summary>
        public void CreateCells(DataGridView grid)
        {
            Attach(grid);
        }

        public override string ToString() => "DataGridViewRow { Index=" + Index + " }";
    }

    public class DataGridViewCellCollection : IEnumerable<DataGridViewCell>, ICollection
    {
        private readonly DataGridViewRow _row;

        public DataGridViewCellCollection(DataGridViewRow row)
        {
            _row = row;
        }

        public DataGridViewCell this[int index]
        {
            get => _row.CellList[index];
            set => _row.CellList[index] = value;
        }

        /// <summary>The cell of the named column; an unknown name throws.</summary>
        public DataGridViewCell this[string columnName]
        {
            get
            {
                var col = _row.DataGridView?.Columns[columnName] ?? throw new ArgumentException("Column named " + columnName + " cannot be found.", nameof(columnName));
                return _row.CellList[col.Index];
            }
        }

        public int Count => _row.CellList.Count;
        public bool IsSynchronized => false;
        public object SyncRoot => this;
        public void CopyTo(Array array, int index) => ((ICollection)_row.CellList).CopyTo(array, index);
        public IEnumerator<DataGridViewCell> GetEnumerator() => _row.CellList.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _row.CellList.GetEnumerator();
    }

    public class DataGridViewCell
    {
        private object _value;
        private bool _selected;
        private bool _readOnly;

        public DataGridViewRow OwningRow { get; internal set; }

        internal DataGridViewColumn OwningColumnInternal { get; set; }

        public DataGridViewColumn OwningColumn => OwningColumnInternal;

        public DataGridView DataGridView => OwningRow?.DataGridView;

        public int RowIndex => OwningRow?.Index ?? -1;

        public int ColumnIndex => OwningColumnInternal?.Index ?? -1;

        public object Tag { get; set; }

        public string ErrorText { get; set; } = "";

        public string ToolTipText { get; set; }

        public DataGridViewCellStyle Style { get; set; } = new DataGridViewCellStyle();

        public bool ReadOnly
        {
            get => _readOnly || (OwningRow?.ReadOnly ?? false) || (OwningColumn?.ReadOnly ?? false) || (DataGridView?.ReadOnly ?? false);
            set => _readOnly = value;
        }

        public bool Selected
        {
            get => _selected || (OwningRow?.Selected ?? false);
            set
            {
                _selected = value;
                DataGridView?.SelectionChangedInternal();
            }
        }

        internal void SetSelected(bool value) => _selected = value;

        public Type ValueType => OwningColumn?.ValueType;

        public object Value
        {
            get
            {
                var grid = DataGridView;
                if (grid == null || ColumnIndex < 0)
                    return _value;
                return grid.GetCellValue(OwningRow, ColumnIndex, _value);
            }
            set
            {
                var grid = DataGridView;
                var old = Value;
                if (grid == null || ColumnIndex < 0 || !grid.SetCellValue(OwningRow, ColumnIndex, value))
                    _value = value;
                if (grid != null && ColumnIndex >= 0 && !Equals(old, Value))
                    grid.RaiseCellValueChanged(ColumnIndex, RowIndex);
            }
        }

        public object FormattedValue => DataGridView == null ? Convert.ToString(Value) : DataGridView.FormatCell(this);

        public override string ToString() => "DataGridViewCell { ColumnIndex=" + ColumnIndex + ", RowIndex=" + RowIndex + " }";
    }

    public class DataGridViewRowCollection : IEnumerable<DataGridViewRow>, IList
    {
        private readonly DataGridView _owner;

        public DataGridViewRowCollection(DataGridView owner)
        {
            _owner = owner;
        }

        private List<DataGridViewRow> List => _owner.RowList;

        public DataGridViewRow this[int index] => List[index];

        public int Count => List.Count;

        private void Unbound()
        {
            if (_owner.BoundTable != null)
                throw new InvalidOperationException("Rows cannot be added by hand to a grid bound to data.");
        }

        public int Add()
        {
            Unbound();
            var row = new DataGridViewRow();
            row.Attach(_owner);
            List.Add(row);
            _owner.RaiseRowsAdded(List.Count - 1, 1);
            return List.Count - 1;
        }

        public int Add(params object[] values)
        {
            int i = Add();
            List[i].SetValues(values);
            return i;
        }

        public int Add(DataGridViewRow row)
        {
            Unbound();
            row.Attach(_owner);
            List.Add(row);
            _owner.RaiseRowsAdded(List.Count - 1, 1);
            return List.Count - 1;
        }

        public int Add(int count)
        {
            int last = -1;
            for (int i = 0; i < count; i++)
                last = Add();
            return last;
        }

        public void AddRange(params DataGridViewRow[] rows)
        {
            foreach (var r in rows)
                Add(r);
        }

        public void Insert(int index, DataGridViewRow row)
        {
            Unbound();
            row.Attach(_owner);
            List.Insert(index, row);
            _owner.RaiseRowsAdded(index, 1);
        }

        public void Insert(int index, params object[] values)
        {
            var row = new DataGridViewRow();
            Insert(index, row);
            row.SetValues(values);
        }

        /// <summary>Removes the row; a bound row takes its data row out of the view's table.</summary>
        public void Remove(DataGridViewRow row)
        {
            int i = List.IndexOf(row);
            if (i >= 0)
                RemoveAt(i);
        }

        public void RemoveAt(int index)
        {
            var row = List[index];
            if (row.DataBoundItemInternal is DataRowView drv)
            {
                drv.Delete();
                List.Remove(row);
            }
            else
                List.RemoveAt(index);
            _owner.RaiseRowsRemoved(index, 1);
        }

        public void Clear()
        {
            if (_owner.BoundTable != null)
                throw new InvalidOperationException("The rows of a grid bound to data cannot be cleared.");
            int n = List.Count;
            List.Clear();
            if (n > 0)
                _owner.RaiseRowsRemoved(0, n);
        }

        /// <summary>
        /// This stub filters only on Selected. Any other state, or Selected combined with another
        /// flag, counts every row. The real method counts just the rows whose state includes all
        /// the given flags.
        /// </summary>
        public int GetRowCount(DataGridViewElementStates state) => List.Count(r => state != DataGridViewElementStates.Selected || r.Selected);

        public int IndexOf(DataGridViewRow row) => List.IndexOf(row);

        public bool Contains(DataGridViewRow row) => List.Contains(row);

        public IEnumerator<DataGridViewRow> GetEnumerator() => List.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        object IList.this[int index] { get => List[index]; set => throw new NotSupportedException(); }
        bool IList.IsFixedSize => false;
        bool IList.IsReadOnly => false;
        int IList.Add(object value) => Add((DataGridViewRow)value);
        bool IList.Contains(object value) => List.Contains(value as DataGridViewRow);
        int IList.IndexOf(object value) => List.IndexOf(value as DataGridViewRow);
        void IList.Insert(int index, object value) => Insert(index, (DataGridViewRow)value);
        void IList.Remove(object value) => Remove((DataGridViewRow)value);
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        void ICollection.CopyTo(Array array, int index) => ((ICollection)List).CopyTo(array, index);
    }

    [Flags]
    public enum DataGridViewElementStates { None = 0, Displayed = 1, Frozen = 2, ReadOnly = 4, Resizable = 8, ResizableSet = 16, Selected = 32, Visible = 64 }

    public class DataGridViewSelectedRowCollection : System.Collections.ObjectModel.ReadOnlyCollection<DataGridViewRow>
    {
        public DataGridViewSelectedRowCollection(IList<DataGridViewRow> list)
            : base(list)
        {
        }
    }

    public class DataGridViewSelectedCellCollection : System.Collections.ObjectModel.ReadOnlyCollection<DataGridViewCell>
    {
        public DataGridViewSelectedCellCollection(IList<DataGridViewCell> list)
            : base(list)
        {
        }
    }

    public class DataGridViewSelectedColumnCollection : System.Collections.ObjectModel.ReadOnlyCollection<DataGridViewColumn>
    {
        public DataGridViewSelectedColumnCollection(IList<DataGridViewColumn> list)
            : base(list)
        {
        }
    }

    public class DataGridViewCellEventArgs : EventArgs
    {
        public DataGridViewCellEventArgs(int columnIndex, int rowIndex)
        {
            ColumnIndex = columnIndex;
            RowIndex = rowIndex;
        }

        public int ColumnIndex { get; }
        public int RowIndex { get; }
    }

    public delegate void DataGridViewCellEventHandler(object sender, DataGridViewCellEventArgs e);

    public class DataGridViewCellCancelEventArgs : CancelEventArgs
    {
        public DataGridViewCellCancelEventArgs(int columnIndex, int rowIndex)
        {
            ColumnIndex = columnIndex;
            RowIndex = rowIndex;
        }

        public int ColumnIndex { get; }
        public int RowIndex { get; }
    }

    public delegate void DataGridViewCellCancelEventHandler(object sender, DataGridViewCellCancelEventArgs e);

    public class DataGridViewCellValidatingEventArgs : CancelEventArgs
    {
        public DataGridViewCellValidatingEventArgs(int columnIndex, int rowIndex, object formattedValue)
        {
            ColumnIndex = columnIndex;
            RowIndex = rowIndex;
            FormattedValue = formattedValue;
        }

        public int ColumnIndex { get; }
        public int RowIndex { get; }
        public object FormattedValue { get; }
    }

    public delegate void DataGridViewCellValidatingEventHandler(object sender, DataGridViewCellValidatingEventArgs e);

    public class DataGridViewCellFormattingEventArgs : EventArgs
    {
        public DataGridViewCellFormattingEventArgs(int columnIndex, int rowIndex, object value, Type desiredType, DataGridViewCellStyle cellStyle)
        {
            ColumnIndex = columnIndex;
            RowIndex = rowIndex;
            Value = value;
            DesiredType = desiredType;
            CellStyle = cellStyle;
        }

        public int ColumnIndex { get; }
        public int RowIndex { get; }
        public object Value { get; set; }
        public Type DesiredType { get; }
        public DataGridViewCellStyle CellStyle { get; set; }
        public bool FormattingApplied { get; set; }
    }

    public delegate void DataGridViewCellFormattingEventHandler(object sender, DataGridViewCellFormattingEventArgs e);

    public class DataGridViewDataErrorEventArgs : CancelEventArgs
    {
        public DataGridViewDataErrorEventArgs(Exception exception, int columnIndex, int rowIndex, DataGridViewDataErrorContexts context)
        {
            Exception = exception;
            ColumnIndex = columnIndex;
            RowIndex = rowIndex;
            Context = context;
        }

        public Exception Exception { get; }
        public int ColumnIndex { get; }
        public int RowIndex { get; }
        public DataGridViewDataErrorContexts Context { get; }
        public bool ThrowException { get; set; }
    }

    public delegate void DataGridViewDataErrorEventHandler(object sender, DataGridViewDataErrorEventArgs e);

    public class DataGridViewRowCancelEventArgs : CancelEventArgs
    {
        public DataGridViewRowCancelEventArgs(DataGridViewRow row)
        {
            Row = row;
        }

        public DataGridViewRow Row { get; }
    }

    public delegate void DataGridViewRowCancelEventHandler(object sender, DataGridViewRowCancelEventArgs e);

    public class DataGridViewRowEventArgs : EventArgs
    {
        public DataGridViewRowEventArgs(DataGridViewRow row)
        {
            Row = row;
        }

        public DataGridViewRow Row { get; }
    }

    public delegate void DataGridViewRowEventHandler(object sender, DataGridViewRowEventArgs e);

    public class DataGridViewRowsAddedEventArgs : EventArgs
    {
        public DataGridViewRowsAddedEventArgs(int rowIndex, int rowCount)
        {
            RowIndex = rowIndex;
            RowCount = rowCount;
        }

        public int RowIndex { get; }
        public int RowCount { get; }
    }

    public delegate void DataGridViewRowsAddedEventHandler(object sender, DataGridViewRowsAddedEventArgs e);

    public class DataGridViewRowsRemovedEventArgs : EventArgs
    {
        public DataGridViewRowsRemovedEventArgs(int rowIndex, int rowCount)
        {
            RowIndex = rowIndex;
            RowCount = rowCount;
        }

        public int RowIndex { get; }
        public int RowCount { get; }
    }

    public delegate void DataGridViewRowsRemovedEventHandler(object sender, DataGridViewRowsRemovedEventArgs e);

    public class DataGridViewCellMouseEventArgs : MouseEventArgs
    {
        public DataGridViewCellMouseEventArgs(int columnIndex, int rowIndex, int localX, int localY, MouseEventArgs e)
            : base(e.Button, e.Clicks, localX, localY, e.Delta)
        {
            ColumnIndex = columnIndex;
            RowIndex = rowIndex;
        }

        public int ColumnIndex { get; }
        public int RowIndex { get; }
    }

    public delegate void DataGridViewCellMouseEventHandler(object sender, DataGridViewCellMouseEventArgs e);

    public class DataGridViewBindingCompleteEventArgs : EventArgs
    {
        public DataGridViewBindingCompleteEventArgs(ListChangedType listChangedType)
        {
            ListChangedType = listChangedType;
        }

        public ListChangedType ListChangedType { get; }
    }

    public delegate void DataGridViewBindingCompleteEventHandler(object sender, DataGridViewBindingCompleteEventArgs e);
}
