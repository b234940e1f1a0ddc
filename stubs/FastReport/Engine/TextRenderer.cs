// Stand-in for the FastReport engine's preparing: it prints each band's texts and each data row as plain text lines.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using FastReport.Data;
using FastReport.Format;

namespace FastReport
{
    /// <summary>
    /// Prints a report as text: a page a report page, with the texts of its title, header, bands,
    /// summary and footer, one line a band; a data band prints once a row of its data source, with
    /// its texts' [expressions] filled from the row (or, when it has no texts, the row's values).
    /// A report whose bands use no data source prints every registered data source's rows.
    /// Lines are tab-separated.
    /// </summary>
    internal sealed class TextRenderer
    {
        private readonly Report report;
        private DataSourceBase current;
        private int pageNo;
        private int totalPages;
        private int rowNo;

        private TextRenderer(Report report)
        {
            this.report = report;
        }

        public static List<string> Render(Report report, int pagesBefore)
        {
            return new TextRenderer(report).Run(pagesBefore);
        }

        /// <summary>
        /// Pages here are lines of tab-separated text. FastReport's Report.Prepare lays out
        /// graphical pages with positions, sizes and fonts, so nothing this stub shows about layout
        /// or paging holds for the real engine.
        /// </summary>
        private List<string> Run(int pagesBefore)
        {
            var pages = report.Pages.OfType<ReportPage>().Where(p => p.Visible).ToList();
            bool anyBound = report.AllObjects.Cast<Base>().OfType<DataBand>().Any(b => b.DataSource != null);
            var fallback = anyBound ? new List<DataSourceBase>() : report.Dictionary.DataSources.ToList();
            totalPages = pagesBefore + pages.Count + (fallback.Count > 0 ? 1 : 0);
            pageNo = report.InitialPageNumber + pagesBefore - 1;
            ComputeTotals();

            var result = new List<string>();
            foreach (var page in pages)
            {
                pageNo++;
                var sb = new StringBuilder();
                if (page.TitleBeforeHeader)
                {
                    Band(page.ReportTitle, sb);
                    Band(page.PageHeader, sb);
                }
                else
                {
                    Band(page.PageHeader, sb);
                    Band(page.ReportTitle, sb);
                }
                Band(page.ColumnHeader, sb);
                foreach (var b in page.Bands.ToList()) Band(b, sb);
                Band(page.ColumnFooter, sb);
                Band(page.ReportSummary, sb);
                Band(page.PageFooter, sb);
                result.Add(sb.ToString().TrimEnd('\r', '\n'));
            }

            if (fallback.Count > 0)
            {
                pageNo++;
                var sb = new StringBuilder();
                foreach (var ds in fallback) AllRows(ds, sb);
                result.Add(sb.ToString().TrimEnd('\r', '\n'));
            }
            return result;
        }

        /// <summary>A data source's name, its column names, then one line a row.</summary>
        private void AllRows(DataSourceBase ds, StringBuilder sb)
        {
            sb.AppendLine(ds.Alias);
            sb.AppendLine(string.Join("\t", ds.Columns.Select(c => c.Name)));
            foreach (var row in ds.Rows)
            {
                sb.AppendLine(string.Join("\t", ds.Columns.Select(c => Text(ds.GetValue(row, c.Name), null))));
            }
        }

        private void Band(BandBase band, StringBuilder sb)
        {
            if (band == null || !band.Visible) return;
            switch (band)
            {
                case DataBand d:
                    DataBand(d, null, sb);
                    break;
                case GroupHeaderBand g:
                    var inner = g;
                    while (inner.NestedGroup != null) inner = inner.NestedGroup;
                    var rows = inner.Data?.DataSource == null ? new List<object>() : Sorted(inner.Data).ToList();
                    Group(g, inner.Data, rows, sb);
                    break;
                default:
                    Line(band, sb);
                    Band(band.Child, sb);
                    break;
            }
        }

        private void DataBand(DataBand d, IList<object> only, StringBuilder sb)
        {
            if (d == null || !d.Visible) return;
            if (d.DataSource == null)
            {
                Line(d.Header, sb);
                Line(d, sb);
                Band(d.Child, sb);
                foreach (var b in d.Bands.ToList()) Band(b, sb);
                Line(d.Footer, sb);
                return;
            }
            var rows = only ?? Sorted(d).ToList();
            var saved = current;
            var savedRow = d.DataSource.CurrentRowObject;
            current = d.DataSource;
            if (rows.Count > 0) d.DataSource.CurrentRowObject = rows[0];
            Line(d.Header, sb);
            int n = 0;
            foreach (var row in rows)
            {
                d.DataSource.CurrentRowObject = row;
                d.DataSource.CurrentRowNo = n;
                rowNo = ++n;
                d.OnBeforePrint();
                if (!Line(d, sb))
                {
                    sb.AppendLine(string.Join("\t", d.DataSource.Columns.Select(c => Text(d.DataSource.GetValue(row, c.Name), null))));
                }
                d.OnAfterPrint();
                Band(d.Child, sb);
                foreach (var b in d.Bands.ToList()) Band(b, sb);
            }
            Line(d.Footer, sb);
            d.DataSource.CurrentRowObject = savedRow;
            current = saved;
        }

        private void Group(GroupHeaderBand g, DataBand data, List<object> rows, StringBuilder sb)
        {
            var ds = data?.DataSource;
            var saved = current;
            current = ds;
            var groups = rows.GroupBy(r => Key(g, ds, r)).ToList();
            if (g.SortOrder == SortOrder.Ascending) groups = groups.OrderBy(x => x.Key, StringComparer.CurrentCulture).ToList();
            else if (g.SortOrder == SortOrder.Descending) groups = groups.OrderByDescending(x => x.Key, StringComparer.CurrentCulture).ToList();
            foreach (var grp in groups)
            {
                var list = grp.ToList();
                if (ds != null) ds.CurrentRowObject = list[0];
                Line(g, sb);
                Band(g.Child, sb);
                if (g.NestedGroup != null) Group(g.NestedGroup, data, list, sb);
                else DataBand(data, list, sb);
                if (ds != null) ds.CurrentRowObject = list[list.Count - 1];
                Line(g.GroupFooter, sb);
            }
            current = saved;
        }

        private string Key(GroupHeaderBand g, DataSourceBase ds, object row)
        {
            if (ds != null) ds.CurrentRowObject = row;
            string expr = g.Condition.Trim();
            if (expr.StartsWith("[") && expr.EndsWith("]")) expr = expr.Substring(1, expr.Length - 2);
            return Convert.ToString(Eval(expr, out _), CultureInfo.InvariantCulture) ?? string.Empty;
        }

        /// <summary>The rows of a data band in the order of its sort expressions.</summary>
        private IEnumerable<object> Sorted(DataBand d)
        {
            IEnumerable<object> rows = d.DataSource.Rows;
            if (d.Sort.Count == 0) return rows;
            IOrderedEnumerable<object> ordered = null;
            var ds = d.DataSource;
            foreach (var s in d.Sort)
            {
                string expr = s.Expression.Trim().Trim('[', ']');
                Func<object, object> key = r =>
                {
                    ds.CurrentRowObject = r;
                    return Eval(expr, out _);
                };
                var cmp = Comparer<object>.Create(CompareValues);
                ordered = ordered == null
                    ? (s.Descending ? rows.OrderByDescending(key, cmp) : rows.OrderBy(key, cmp))
                    : (s.Descending ? ordered.ThenByDescending(key, cmp) : ordered.ThenBy(key, cmp));
            }
            return ordered.ToList();
        }

        private static int CompareValues(object a, object b)
        {
            if (a == null || a == DBNull.Value) return b == null || b == DBNull.Value ? 0 : -1;
            if (b == null || b == DBNull.Value) return 1;
            if (a is IComparable ca && a.GetType() == b.GetType()) return ca.CompareTo(b);
            return string.Compare(Convert.ToString(a), Convert.ToString(b), StringComparison.CurrentCulture);
        }

        /// <summary>Prints the texts of a band as one line; false when the band has no texts.</summary>
        private bool Line(BandBase band, StringBuilder sb)
        {
            if (band == null || !band.Visible) return false;
            var texts = band.Objects.Cast<Base>().OfType<ReportComponentBase>()
                .Where(o => o.Visible && (o is TextObjectBase || o is Barcode.BarcodeObject || o is CheckBoxObject))
                .OrderBy(o => o.Top).ThenBy(o => o.Left).ToList();
            if (texts.Count == 0) return false;
            var parts = new List<string>();
            foreach (var o in texts)
            {
                o.OnBeforePrint();
                string t;
                switch (o)
                {
                    case TextObject to: t = Fill(to.Text, to.Format, to.HideZeros, to.AllowExpressions, to.Brackets, to); break;
                    case TextObjectBase tb: t = Fill(tb.Text, tb.Format, tb.HideZeros, tb.AllowExpressions, tb.Brackets, tb); break;
                    case Barcode.BarcodeObject bc: t = Fill(bc.Text, null, false, bc.AllowExpressions, "[,]", null); break;
                    case CheckBoxObject cb: t = cb.Checked ? "[x]" : "[ ]"; break;
                    default: t = string.Empty; break;
                }
                if (o is TextObject tx && tx.TextRenderType != TextRenderType.Default) t = Regex.Replace(t, "<[^>]+>", string.Empty);
                parts.Add(t);
                o.OnAfterPrint();
            }
            sb.AppendLine(string.Join("\t", parts).TrimEnd());
            return true;
        }

        /// <summary>Fills the [expressions] of a text; an expression that names nothing known stays as written.</summary>
        private string Fill(string text, FormatBase format, bool hideZeros, bool allowExpressions, string brackets, TextObjectBase owner)
        {
            if (string.IsNullOrEmpty(text) || !allowExpressions) return text ?? string.Empty;
            var br = (brackets ?? "[,]").Split(',');
            string open = br[0], close = br.Length > 1 ? br[1] : "]";
            var sb = new StringBuilder();
            int i = 0;
            while (i < text.Length)
            {
                int s = text.IndexOf(open, i, StringComparison.Ordinal);
                if (s < 0) { sb.Append(text, i, text.Length - i); break; }
                int e = FindClose(text, s + open.Length, open, close);
                if (e < 0) { sb.Append(text, i, text.Length - i); break; }
                sb.Append(text, i, s - i);
                string expr = text.Substring(s + open.Length, e - s - open.Length);
                object value = Eval(expr, out bool known);
                // An unknown name is left as written here, and so is any expression with
                // operators, such as [A + 1]. FastReport compiles bracketed expressions as script
                // code, so it computes such expressions, and a name it cannot resolve stops the
                // report with a compile error.
                if (!known) sb.Append(open).Append(expr).Append(close);
                else
                {
                    if (owner != null && s == 0 && e + close.Length == text.Length) owner.Value = value;
                    if (hideZeros && Format.NumberFormat.IsNumber(value) && Convert.ToDecimal(value) == 0m) { }
                    else sb.Append(Text(value, format));
                }
                i = e + close.Length;
            }
            return sb.ToString();
        }

        private static int FindClose(string text, int from, string open, string close)
        {
            int depth = 0;
            for (int i = from; i < text.Length; i++)
            {
                if (string.CompareOrdinal(text, i, open, 0, open.Length) == 0) depth++;
                else if (string.CompareOrdinal(text, i, close, 0, close.Length) == 0)
                {
                    if (depth == 0) return i;
                    depth--;
                }
            }
            return -1;
        }

        private static string Text(object value, FormatBase format)
        {
            if (value == null || value == DBNull.Value) return string.Empty;
            if (format != null && !(format is GeneralFormat)) return format.FormatValue(value);
            return value is IFormattable f ? f.ToString(null, CultureInfo.CurrentCulture) : value.ToString();
        }

        /// <summary>
        /// The value of an expression: Page#, TotalPages#, Date, Row#, a total, a parameter,
        /// DataSource.Column, or a column of the data source being printed.
        /// </summary>
        private object Eval(string expression, out bool known)
        {
            known = true;
            string e = expression.Trim();
            switch (e)
            {
                case "Page#": case "Page": return pageNo;
                case "TotalPages#": case "TotalPages": return totalPages;
                case "Date": return DateTime.Now;
                // Row#, AbsRow# and Line# all give the same running number here, which restarts
                // with each data band pass, so it restarts inside each group. In FastReport,
                // AbsRow# keeps counting across groups.
                case "Row#": case "AbsRow#": case "Line#": return rowNo;
            }
            var total = report.Dictionary.Totals.FindByName(e);
            if (total != null) return total.Value;
            var par = report.Dictionary.Parameters.FindByName(e);
            if (par != null) return par.Value;

            int dot = e.IndexOf('.');
            if (dot > 0)
            {
                var ds = report.GetDataSource(e.Substring(0, dot));
                if (ds != null)
                {
                    string col = e.Substring(dot + 1);
                    if (ds.Columns.FindByName(col) != null || ds.Columns.FindByAlias(col) != null)
                    {
                        var row = ds.CurrentRowObject ?? ds.Rows.FirstOrDefault();
                        return row == null ? null : ds.GetValue(row, ds.Columns.FindByName(col)?.Name ?? ds.Columns.FindByAlias(col).Name);
                    }
                }
            }
            foreach (var ds in new[] { current }.Concat(report.Dictionary.DataSources))
            {
                if (ds == null || ds.Columns.FindByName(e) == null) continue;
                var row = ds.CurrentRowObject ?? ds.Rows.FirstOrDefault();
                return row == null ? null : ds.GetValue(row, e);
            }
            known = false;
            return null;
        }

        /// <summary>Works out every total over the rows of its band before the pages are printed.</summary>
        private void ComputeTotals()
        {
            // Each total is worked out once over all rows of its band before anything prints.
            // FastReport accumulates a total as its band prints and can reset it after the band it
            // prints on, so there a total in a group footer shows that group's value rather than
            // the grand value shown here.
            foreach (var t in report.Dictionary.Totals)
            {
                var band = t.Evaluator ?? report.AllObjects.Cast<Base>().OfType<DataBand>().FirstOrDefault(b => b.DataSource != null);
                var ds = band?.DataSource;
                if (ds == null)
                {
                    t.Value = null;
                    continue;
                }
                string expr = t.Expression.Trim();
                if (expr.StartsWith("[") && expr.EndsWith("]")) expr = expr.Substring(1, expr.Length - 2);
                var saved = current;
                var savedRow = ds.CurrentRowObject;
                current = ds;
                var values = new List<object>();
                foreach (var row in ds.Rows)
                {
                    ds.CurrentRowObject = row;
                    values.Add(Eval(expr, out _));
                }
                ds.CurrentRowObject = savedRow;
                current = saved;
                var nums = values.Where(v => Format.NumberFormat.IsNumber(v)).Select(v => Convert.ToDecimal(v)).ToList();
                switch (t.TotalType)
                {
                    case TotalType.Sum: t.Value = nums.Sum(); break;
                    case TotalType.Min: t.Value = nums.Count > 0 ? nums.Min() : (object)null; break;
                    case TotalType.Max: t.Value = nums.Count > 0 ? nums.Max() : (object)null; break;
                    case TotalType.Avg: t.Value = nums.Count > 0 ? nums.Average() : (object)null; break;
                    case TotalType.Count: t.Value = values.Count; break;
                    case TotalType.CountDistinct: t.Value = values.Distinct().Count(); break;
                }
            }
        }
    }
}
