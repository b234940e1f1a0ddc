// Stand-in for the Telerik pivot grid: a grid that sums the data source's values by row and column groups.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using Telerik.Pivot.Core;
using Telerik.Pivot.Core.Aggregates;

namespace Telerik.Pivot.Core
{
    public enum DateTimeStep { Year, Quarter, Month, Week, Day, Hour, Minute, Second }

    public class GroupComparer
    {
    }

    public class GroupNameComparer : GroupComparer
    {
    }

    public class GrandTotalComparer : GroupComparer
    {
    }

    public abstract class DescriptionBase
    {
        public string PropertyName { get; set; } = string.Empty;
        public string CustomName { get; set; } = string.Empty;
        public string DisplayName => string.IsNullOrEmpty(CustomName) ? PropertyName : CustomName;
    }

    /// <summary>Groups rows on the plain value of a column.</summary>
    public class PropertyGroupDescription : DescriptionBase
    {
        public GroupComparer GroupComparer { get; set; }

        internal virtual string Key(object value)
        {
            return value == null || value == DBNull.Value ? string.Empty : Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    /// <summary>Groups rows on a date column cut to a step (year, quarter, month, ...).</summary>
    public class DateTimeGroupDescription : PropertyGroupDescription
    {
        public DateTimeStep Step { get; set; } = DateTimeStep.Month;

        internal override string Key(object value)
        {
            if (!(value is DateTime d)) return base.Key(value);
            switch (Step)
            {
                case DateTimeStep.Year: return d.ToString("yyyy", CultureInfo.CurrentCulture);
                case DateTimeStep.Quarter: return d.Year + " Q" + ((d.Month - 1) / 3 + 1);
                case DateTimeStep.Month: return d.ToString("yyyy-MM", CultureInfo.CurrentCulture);
                case DateTimeStep.Week: return d.Year + " W" + CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Monday);
                case DateTimeStep.Day: return d.ToString("yyyy-MM-dd", CultureInfo.CurrentCulture);
                default: return d.ToString("yyyy-MM-dd HH:mm", CultureInfo.CurrentCulture);
            }
        }
    }

    /// <summary>Sums (or counts, averages...) a column.</summary>
    public class PropertyAggregateDescription : DescriptionBase
    {
        public AggregateFunction AggregateFunction { get; set; } = AggregateFunctions.Sum;
    }

    /// <summary>Where a pivot grid takes its rows from.</summary>
    public class LocalDataSourceProvider
    {
        internal event EventHandler RefreshRequested;

        public object ItemsSource { get; set; }
        public CultureInfo Culture { get; set; } = CultureInfo.CurrentCulture;

        public void Refresh()
        {
            RefreshRequested?.Invoke(this, EventArgs.Empty);
        }
    }
}

namespace Telerik.Pivot.Core.Aggregates
{
    public class AggregateFunction
    {
        internal AggregateFunction(string name, Func<List<decimal>, int, decimal?> apply)
        {
            Name = name;
            Apply = apply;
        }

        public string Name { get; }
        internal Func<List<decimal>, int, decimal?> Apply { get; }

        public override string ToString() => Name;
    }

    public static class AggregateFunctions
    {
        public static AggregateFunction Sum { get; } = new AggregateFunction("Sum", (v, n) => v.Sum());
        public static AggregateFunction Count { get; } = new AggregateFunction("Count", (v, n) => n);
        public static AggregateFunction Average { get; } = new AggregateFunction("Average", (v, n) => v.Count == 0 ? (decimal?)null : v.Average());
        public static AggregateFunction Min { get; } = new AggregateFunction("Min", (v, n) => v.Count == 0 ? (decimal?)null : v.Min());
        public static AggregateFunction Max { get; } = new AggregateFunction("Max", (v, n) => v.Count == 0 ? (decimal?)null : v.Max());
    }
}

namespace Telerik.WinControls.UI
{
    /// <summary>The pivot grid's texts; a subclass may give them in another language.</summary>
    public class PivotGridLocalizationProvider
    {
        /// <summary>
        /// Returns the id itself, so the grand total row reads "GrandTotal"; Telerik's default
        /// provider returns English display text for each known id instead.
        /// </summary>
        public virtual string GetLocalizedString(string id)
        {
            return id;
        }
    }

    /// <summary>A list of descriptions; a change makes the grid compute again.</summary>
    public class PivotDescriptionCollection<T> : Collection<T>
    {
        internal event EventHandler Changed;

        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
    }

    /// <summary>
    /// Shows its data source's rows grouped by the row group columns, with one column an aggregate
    /// (and column group value), and a grand total row; UpdateCompleted follows each computation.
    /// </summary>
    public class RadPivotGrid : UserControl, ISupportInitialize
    {
        private readonly DataGridView grid = new DataGridView
        {
            Dock = DockStyle.Fill,
            ReadOnly = true,
            AllowUserToAddRows = false,
            AllowUserToDeleteRows = false,
            RowHeadersVisible = false,
            AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
        };

        private object dataSource;
        private bool pending;

        public RadPivotGrid()
        {
            Controls.Add(grid);
            AggregateDescriptions.Changed += (s, e) => Schedule();
            RowGroupDescriptions.Changed += (s, e) => Schedule();
            ColumnGroupDescriptions.Changed += (s, e) => Schedule();
            DataProvider.RefreshRequested += (s, e) => Schedule();
        }

        public event EventHandler UpdateCompleted;

        public PivotDescriptionCollection<PropertyAggregateDescription> AggregateDescriptions { get; } = new PivotDescriptionCollection<PropertyAggregateDescription>();
        public PivotDescriptionCollection<PropertyGroupDescription> RowGroupDescriptions { get; } = new PivotDescriptionCollection<PropertyGroupDescription>();
        public PivotDescriptionCollection<PropertyGroupDescription> ColumnGroupDescriptions { get; } = new PivotDescriptionCollection<PropertyGroupDescription>();
        public LocalDataSourceProvider DataProvider { get; } = new LocalDataSourceProvider();
        public string ThemeName { get; set; } = string.Empty;

        /// <summary>The computed table that the grid shows.</summary>
        public DataTable Result { get; private set; }

        public object DataSource
        {
            get => dataSource;
            set
            {
                dataSource = value;
                DataProvider.ItemsSource = value;
                if (value == null)
                {
                    AggregateDescriptions.Clear();
                    RowGroupDescriptions.Clear();
                    ColumnGroupDescriptions.Clear();
                }
                Schedule();
            }
        }

        internal DataTable Table
        {
            get
            {
                // The rows come only from the object given to DataSource, never from
                // DataProvider.ItemsSource. Only a DataTable, DataView or DataSet yields rows, and
                // any other source gives an empty result, whereas Telerik's
                // LocalDataSourceProvider also reads plain object collections.
                switch (dataSource)
                {
                    case DataTable t: return t;
                    case DataView v: return v.ToTable();
                    case DataSet s: return s.Tables.Count > 0 ? s.Tables[0] : null;
                    default: return null;
                }
            }
        }

        private void Schedule()
        {
            if (pending) return;
            if (IsHandleCreated)
            {
                pending = true;
                BeginInvoke((MethodInvoker)UpdateNow);
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            UpdateNow();
        }

        /// <summary>Computes the pivot table now and shows it.</summary>
        public void UpdateNow()
        {
            pending = false;
            Result = Compute(Table, DataProvider.Culture ?? CultureInfo.CurrentCulture);
            grid.DataSource = Result;
            UpdateCompleted?.Invoke(this, EventArgs.Empty);
        }

        private DataTable Compute(DataTable t, CultureInfo culture)
        {
            var result = new DataTable("Pivot") { Locale = culture };
            if (t == null) return result;
            var rowsBy = RowGroupDescriptions.Where(d => t.Columns.Contains(d.PropertyName)).ToList();
            var colsBy = ColumnGroupDescriptions.Where(d => t.Columns.Contains(d.PropertyName)).ToList();
            var aggs = AggregateDescriptions.Where(d => t.Columns.Contains(d.PropertyName)).ToList();
            foreach (var r in rowsBy) result.Columns.Add(r.DisplayName, typeof(string));

            string RowKey(DataRow r) => string.Join("\u0001", rowsBy.Select(d => d.Key(r[d.PropertyName])));
            string ColKey(DataRow r) => string.Join(" / ", colsBy.Select(d => d.Key(r[d.PropertyName])));
            var rows = t.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).ToList();
            var colKeys = colsBy.Count == 0 ? new List<string> { string.Empty } : rows.Select(ColKey).Distinct().OrderBy(k => k, StringComparer.CurrentCulture).ToList();

            string Name(string colKey, PropertyAggregateDescription a) =>
                (colKey.Length > 0 ? colKey + " - " : string.Empty) + a.AggregateFunction.Name + " " + a.DisplayName;
            foreach (var ck in colKeys)
                foreach (var a in aggs) result.Columns.Add(Name(ck, a), typeof(decimal));
            if (colsBy.Count > 0)
                foreach (var a in aggs) result.Columns.Add(Name("Total", a), typeof(decimal));

            void Fill(DataRow target, IEnumerable<DataRow> source)
            {
                var list = source.ToList();
                foreach (var ck in colKeys)
                {
                    var part = colsBy.Count == 0 ? list : list.Where(r => ColKey(r) == ck).ToList();
                    foreach (var a in aggs) target[Name(ck, a)] = (object)Aggregate(a, part) ?? DBNull.Value;
                }
                if (colsBy.Count > 0)
                    foreach (var a in aggs) target[Name("Total", a)] = (object)Aggregate(a, list) ?? DBNull.Value;
            }

            // All row groups are joined into one flat key per output row, with a single grand
            // total row after them. Telerik's pivot grid nests the groups and adds subtotals at
            // each level instead.
            foreach (var g in rows.GroupBy(RowKey).OrderBy(g => g.Key, StringComparer.CurrentCulture))
            {
                var nr = result.NewRow();
                var parts = g.Key.Split('\u0001');
                for (int i = 0; i < rowsBy.Count; i++) nr[i] = parts[i];
                Fill(nr, g);
                result.Rows.Add(nr);
            }
            if (rowsBy.Count > 0)
            {
                var total = result.NewRow();
                total[0] = PivotGridLocalization("GrandTotal");
                Fill(total, rows);
                result.Rows.Add(total);
            }
            return result;
        }

        private static string PivotGridLocalization(string id)
        {
            return Telerik.WinControls.Localization.LocalizationProvider<PivotGridLocalizationProvider>.CurrentProvider.GetLocalizedString(id);
        }

        private static decimal? Aggregate(PropertyAggregateDescription a, List<DataRow> rows)
        {
            var values = new List<decimal>();
            foreach (var r in rows)
            {
                var v = r[a.PropertyName];
                if (v == null || v == DBNull.Value) continue;
                if (v is IConvertible && !(v is string) && !(v is DateTime) && !(v is bool)) values.Add(Convert.ToDecimal(v, CultureInfo.InvariantCulture));
            }
            return a.AggregateFunction.Apply(values, rows.Count);
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>Lists the fields (columns) of its pivot grid's data source.</summary>
    public class RadPivotFieldList : UserControl
    {
        /// <summary>
        /// A plain checked list of column names. The checks only reflect which columns a
        /// description uses, and changing them does nothing, whereas Telerik's field list lets
        /// fields be moved into row, column, filter and aggregate areas.
        /// </summary>
        private readonly CheckedListBox list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = false };
        private RadPivotGrid grid;

        public RadPivotFieldList()
        {
            Controls.Add(list);
        }

        public RadPivotGrid AssociatedPivotGrid
        {
            get => grid;
            set
            {
                if (grid != null) grid.UpdateCompleted -= GridUpdated;
                grid = value;
                if (grid != null) grid.UpdateCompleted += GridUpdated;
            }
        }

        private void GridUpdated(object sender, EventArgs e)
        {
            list.Items.Clear();
            var t = grid.Table;
            if (t == null) return;
            foreach (DataColumn c in t.Columns)
            {
                bool used = grid.RowGroupDescriptions.Any(d => d.PropertyName == c.ColumnName)
                    || grid.ColumnGroupDescriptions.Any(d => d.PropertyName == c.ColumnName)
                    || grid.AggregateDescriptions.Any(d => d.PropertyName == c.ColumnName);
                list.Items.Add(c.ColumnName, used);
            }
        }
    }
}
