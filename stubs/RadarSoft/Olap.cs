// Stand-in for the RadarSoft OLAP cube and analysis grid: measures aggregated by the hierarchies pivoted to rows and columns.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using RadarSoft.Common;

namespace RadarSoft.Common
{
    public enum TFunction { fSum, fCount, fMin, fMax, fAvg, fMedian, fDistinctCount, fStdDev, fVariance }
    public enum TBIMembersType { bmtYear, bmtQuarter, bmtMonth, bmtWeek, bmtDay }
    public enum TLayoutArea { laNone, laRow, laColumn, laPage, laTree, laColor, laSize, laShape, laDetails }
    public enum TCellsetTableMode { ModeAsDataTable, ModeAsRows }

    /// <summary>A column of the source whose values are pivoted: plain, or a date cut to a period.</summary>
    public class THierarchy
    {
        internal string Column;
        internal TBIMembersType? Period;

        public string DisplayName { get; set; } = string.Empty;
        public string UniqueName { get; set; } = string.Empty;
        public bool Visible { get; set; } = true;

        internal string Key(object value)
        {
            if (value == null || value == DBNull.Value) return string.Empty;
            if (Period.HasValue && value is DateTime d)
            {
                switch (Period.Value)
                {
                    case TBIMembersType.bmtYear: return d.ToString("yyyy", CultureInfo.CurrentCulture);
                    case TBIMembersType.bmtQuarter: return d.Year + " Q" + ((d.Month - 1) / 3 + 1);
                    case TBIMembersType.bmtMonth: return d.ToString("yyyy-MM", CultureInfo.CurrentCulture);
                    case TBIMembersType.bmtWeek: return d.Year + " W" + CultureInfo.CurrentCulture.Calendar.GetWeekOfYear(d, CalendarWeekRule.FirstDay, DayOfWeek.Monday).ToString("00");
                    default: return d.ToString("yyyy-MM-dd", CultureInfo.CurrentCulture);
                }
            }
            return Convert.ToString(value, CultureInfo.CurrentCulture);
        }
    }

    /// <summary>An aggregate of a source column.</summary>
    public class TMeasure
    {
        internal string Column;

        public string DisplayName { get; set; } = string.Empty;
        public TFunction AggregateFunction { get; set; }
        public string DefaultFormat { get; set; } = string.Empty;
        public bool Visible { get; set; }

        internal object Apply(List<object> values)
        {
            var present = values.Where(v => v != null && v != DBNull.Value).ToList();
            var nums = present.Where(v => v is IConvertible && !(v is string) && !(v is DateTime) && !(v is bool))
                .Select(v => Convert.ToDecimal(v, CultureInfo.InvariantCulture)).OrderBy(v => v).ToList();
            switch (AggregateFunction)
            {
                case TFunction.fCount: return present.Count;
                case TFunction.fDistinctCount: return present.Distinct().Count();
                case TFunction.fSum: return nums.Sum();
                case TFunction.fMin: return nums.Count == 0 ? null : (object)nums.First();
                case TFunction.fMax: return nums.Count == 0 ? null : (object)nums.Last();
                case TFunction.fAvg: return nums.Count == 0 ? null : (object)nums.Average();
                case TFunction.fMedian:
                    if (nums.Count == 0) return null;
                    return nums.Count % 2 == 1 ? nums[nums.Count / 2] : (nums[nums.Count / 2 - 1] + nums[nums.Count / 2]) / 2m;
                // fStdDev and fVariance fall through to here and give the sum in this stub, unlike
                // RadarSoft, which computes the standard deviation and the variance.
                default: return nums.Sum();
            }
        }
    }

    public class TDimensions : List<THierarchy>
    {
        public THierarchy FindHierarchyByDisplayName(string name) => Find(h => h.DisplayName == name);
    }

    public class TMeasures : List<TMeasure>
    {
        public TMeasure FindByDisplayName(string name) => Find(m => m.DisplayName == name);
    }

    /// <summary>The cells the user selected: the whole grid here.</summary>
    public class TCellsetRect
    {
    }
}

namespace RadarSoft.WinForms
{
    public enum TSkinType { stWindows, stOffice2007, stLightOrange, stPlatina, stSogeShadows, stDefault }
}

namespace RadarSoft.WinForms.Analysis
{
    /// <summary>The hierarchies placed on an axis of the grid.</summary>
    public class TLayout
    {
        public List<THierarchy> RowAxis { get; } = new List<THierarchy>();
        public List<THierarchy> ColumnAxis { get; } = new List<THierarchy>();
    }
}

namespace RadarSoft.WinForms.Desktop
{
    using RadarSoft.WinForms;
    using RadarSoft.WinForms.Analysis;

    /// <summary>The source tables with the hierarchies and measures defined on them.</summary>
    public class TOLAPCube : Component
    {
        public object DataSource { get; set; }
        public bool Active { get; set; }
        public TDimensions Dimensions { get; } = new TDimensions();
        public TMeasures Measures { get; } = new TMeasures();
        internal DataTable Table;

        public TMeasure AddMeasure(DataTable table, string column, string displayName)
        {
            Table = Table ?? table;
            var m = new TMeasure { Column = column, DisplayName = displayName };
            Measures.Add(m);
            return m;
        }

        public THierarchy AddHierarchy(string dimension, DataTable table, string column, string parent, string displayName)
        {
            Table = Table ?? table;
            var h = new THierarchy { Column = column, DisplayName = displayName, UniqueName = dimension + "." + displayName };
            Dimensions.Add(h);
            return h;
        }

        public THierarchy AddBIHierarchy(string dimension, DataTable table, string displayName, string column, TBIMembersType members)
        {
            Table = Table ?? table;
            var h = new THierarchy { Column = column, DisplayName = displayName, Period = members, UniqueName = dimension + "." + displayName };
            Dimensions.Add(h);
            return h;
        }

        /// <summary>
        /// Adds no hierarchy in this stub, unlike RadarSoft, which builds a multilevel hierarchy
        /// from the named levels.
        /// </summary>
        public void MakeUpCompositeHierarchy(string dimension, string displayName, string[] levels)
        {
        }
    }

    /// <summary>Shows the cube's visible measures by the hierarchies pivoted to rows and columns.</summary>
    public class TOLAPAnalysis : UserControl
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

        private TOLAPCube cube;
        private int updates;

        public TOLAPAnalysis()
        {
            Controls.Add(grid);
        }

        public TSkinType Skin { get; set; }
        public bool AllowEditing { get; set; } = true;
        public bool ShowColumn { get; set; } = true;
        public bool ShowCubeStructureTreeCheckBoxes { get; set; } = true;
        public bool ShowHierarchyCloseButton { get; set; } = true;
        public bool ShowMeasure { get; set; } = true;
        public bool ShowMeasureCloseButton { get; set; } = true;
        public bool ShowModificator { get; set; } = true;
        public bool ShowModificatorsSettings { get; set; } = true;
        public bool ShowPage { get; set; } = true;
        public bool ShowRow { get; set; } = true;
        public bool ShowToolbox { get; set; } = true;
        public bool ShowTree { get; set; } = true;
        public TLayout AxesLayout { get; } = new TLayout();
        public TCellsetRect Selection { get; } = new TCellsetRect();

        /// <summary>The table the grid shows.</summary>
        public DataTable Result { get; private set; } = new DataTable();

        public TOLAPCube Cube
        {
            get => cube;
            set
            {
                cube = value;
                Rebuild();
            }
        }

        public TDimensions Dimensions => cube?.Dimensions ?? new TDimensions();
        public TMeasures Measures => cube?.Measures ?? new TMeasures();

        public void BeginUpdate() => updates++;

        public void EndUpdate()
        {
            if (updates > 0) updates--;
            if (updates == 0) Rebuild();
        }

        public void PivotingLast(THierarchy hierarchy, TLayoutArea area)
        {
            if (hierarchy == null) return;
            AxesLayout.RowAxis.Remove(hierarchy);
            AxesLayout.ColumnAxis.Remove(hierarchy);
            if (area == TLayoutArea.laRow) AxesLayout.RowAxis.Add(hierarchy);
            else if (area == TLayoutArea.laColumn) AxesLayout.ColumnAxis.Add(hierarchy);
            Rebuild();
        }

        /// <summary>Copies the shown table into the given one.</summary>
        public void GetOLAPData(DataTable table, TCellsetRect selection, TCellsetTableMode mode)
        {
            table.Clear();
            table.Columns.Clear();
            foreach (DataColumn c in Result.Columns) table.Columns.Add(c.ColumnName, c.DataType);
            foreach (DataRow r in Result.Rows) table.Rows.Add(r.ItemArray);
        }

        /// <summary>The layout: one line an axis entry ("row:", "col:", "measure:" and a display name).</summary>
        public void SaveUncompressed(Stream stream)
        {
            var sb = new StringBuilder();
            foreach (var h in AxesLayout.RowAxis) sb.AppendLine("row:" + h.DisplayName);
            foreach (var h in AxesLayout.ColumnAxis) sb.AppendLine("col:" + h.DisplayName);
            foreach (var m in Measures.Where(m => m.Visible)) sb.AppendLine("measure:" + m.DisplayName);
            var bytes = Encoding.UTF8.GetBytes(sb.ToString());
            stream.Write(bytes, 0, bytes.Length);
        }

        public void SaveUncompressed(string fileName)
        {
            using (var fs = File.Create(fileName)) SaveUncompressed(fs);
        }

        /// <summary>
        /// Both SaveCompressed overloads write the same plain UTF-8 text as SaveUncompressed, so
        /// nothing is compressed in this stub, unlike RadarSoft.
        /// </summary>
        public void SaveCompressed(string fileName) => SaveUncompressed(fileName);

        public void SaveCompressed(Stream stream) => SaveUncompressed(stream);

        public void Load(string fileName)
        {
            using (var fs = File.OpenRead(fileName)) Load(fs);
        }

        public void Load(Stream stream)
        {
            string text;
            using (var r = new StreamReader(stream, Encoding.UTF8, true, 4096, true)) text = r.ReadToEnd();
            AxesLayout.RowAxis.Clear();
            AxesLayout.ColumnAxis.Clear();
            foreach (var m in Measures) m.Visible = false;
            foreach (var line in text.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                int i = line.IndexOf(':');
                if (i < 0) continue;
                string kind = line.Substring(0, i), name = line.Substring(i + 1);
                if (kind == "measure") { var m = Measures.FindByDisplayName(name); if (m != null) m.Visible = true; }
                else
                {
                    var h = Dimensions.FindHierarchyByDisplayName(name);
                    if (h == null) continue;
                    if (kind == "row") AxesLayout.RowAxis.Add(h);
                    else if (kind == "col") AxesLayout.ColumnAxis.Add(h);
                }
            }
            Rebuild();
        }

        private void Rebuild()
        {
            if (updates > 0) return;
            Result = Compute();
            grid.DataSource = Result;
        }

        private DataTable Compute()
        {
            var result = new DataTable("OLAP");
            var t = cube?.Table;
            if (t == null) return result;
            var rowsBy = AxesLayout.RowAxis.Where(h => t.Columns.Contains(h.Column)).ToList();
            var colsBy = AxesLayout.ColumnAxis.Where(h => t.Columns.Contains(h.Column)).ToList();
            var measures = Measures.Where(m => m.Visible && t.Columns.Contains(m.Column)).ToList();
            foreach (var h in rowsBy) result.Columns.Add(h.DisplayName, typeof(string));
            var rows = t.Rows.Cast<DataRow>().Where(r => r.RowState != DataRowState.Deleted).ToList();
            string RowKey(DataRow r) => string.Join("\u0001", rowsBy.Select(h => h.Key(r[h.Column])));
            string ColKey(DataRow r) => string.Join(" / ", colsBy.Select(h => h.Key(r[h.Column])));
            var colKeys = colsBy.Count == 0 ? new List<string> { string.Empty } : rows.Select(ColKey).Distinct().OrderBy(k => k, StringComparer.CurrentCulture).ToList();
            string Name(string ck, TMeasure m) => ck.Length == 0 ? m.DisplayName : ck + " - " + m.DisplayName;
            foreach (var ck in colKeys)
                foreach (var m in measures)
                    if (!result.Columns.Contains(Name(ck, m))) result.Columns.Add(Name(ck, m), typeof(decimal));
            foreach (var g in rows.GroupBy(RowKey).OrderBy(g => g.Key, StringComparer.CurrentCulture))
            {
                var nr = result.NewRow();
                var parts = g.Key.Split('\u0001');
                for (int i = 0; i < rowsBy.Count; i++) nr[i] = parts[i];
                foreach (var ck in colKeys)
                {
                    var part = colsBy.Count == 0 ? g.ToList() : g.Where(r => ColKey(r) == ck).ToList();
                    foreach (var m in measures)
                    {
                        var v = m.Apply(part.Select(r => r[m.Column]).ToList());
                        nr[Name(ck, m)] = v == null ? (object)DBNull.Value : Convert.ToDecimal(v, CultureInfo.InvariantCulture);
                    }
                }
                result.Rows.Add(nr);
            }
            return result;
        }
    }
}
