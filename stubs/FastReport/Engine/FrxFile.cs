// Stand-in for the FastReport report file: the object tree as XML, one element an object, its simple properties as attributes.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using FastReport.Data;

namespace FastReport
{
    /// <summary>
    /// Saves and loads a report as XML: each object is an element named after its type, holding its
    /// children; its string, number, boolean and enum properties are attributes, and a data band's
    /// data source is its alias. Elements of types that this stand-in lacks are skipped with their
    /// children; registered data stays as it is.
    /// </summary>
    internal static class FrxFile
    {
        private static readonly Dictionary<string, Type> Types = typeof(Base).Assembly.GetTypes()
            .Where(t => typeof(Base).IsAssignableFrom(t) && !t.IsAbstract && t.GetConstructor(Type.EmptyTypes) != null)
            .GroupBy(t => t.Name).ToDictionary(g => g.Key, g => g.First());

        public static string Save(Report report)
        {
            var root = new XElement("Report", Attributes(report));
            var dict = new XElement("Dictionary");
            foreach (var ds in report.Dictionary.DataSources)
            {
                var e = new XElement(ds is ViewDataSource ? "ViewDataSource" : "TableDataSource",
                    new XAttribute("Name", ds.Name), new XAttribute("ReferenceName", ds.Alias), new XAttribute("Enabled", ds.Enabled ? "true" : "false"));
                foreach (var c in ds.Columns) e.Add(new XElement("Column", new XAttribute("Name", c.Name), new XAttribute("DataType", c.DataType.FullName)));
                dict.Add(e);
            }
            foreach (var t in report.Dictionary.Totals)
            {
                var e = new XElement("Total", Attributes(t));
                if (t.Evaluator != null) e.Add(new XAttribute("Evaluator", t.Evaluator.Name));
                if (t.PrintOn != null) e.Add(new XAttribute("PrintOn", t.PrintOn.Name));
                dict.Add(e);
            }
            // Writes only each parameter's name and expression, unlike FastReport, which also
            // saves a parameter's DataType and its nested parameters.
            foreach (var p in report.Dictionary.Parameters) dict.Add(new XElement("Parameter", new XAttribute("Name", p.Name), new XAttribute("Expression", p.Expression ?? string.Empty)));
            root.Add(dict);
            foreach (var child in report.Children) root.Add(Element(child));
            return new XDocument(new XDeclaration("1.0", "utf-8", null), root).ToString();
        }

        private static XElement Element(Base b)
        {
            var e = new XElement(b.GetType().Name, Attributes(b));
            if (b is DataBand d && d.DataSource != null) e.Add(new XAttribute("DataSource", d.DataSource.Alias));
            foreach (var c in b.Children) e.Add(Element(c));
            return e;
        }

        private static bool Simple(Type t) =>
            t == typeof(string) || t == typeof(bool) || t == typeof(int) || t == typeof(float) || t == typeof(decimal) || t.IsEnum;

        /// <summary>Simple properties as attributes; a format, border or hyperlink as "Prop.Sub" attributes (and "Format" its kind).</summary>
        private static readonly Dictionary<Type, object> Defaults = new Dictionary<Type, object>();

        private static object DefaultOf(Type t)
        {
            lock (Defaults)
            {
                if (!Defaults.TryGetValue(t, out var d))
                {
                    d = t.GetConstructor(Type.EmptyTypes) != null ? Activator.CreateInstance(t) : null;
                    Defaults[t] = d;
                }
                return d;
            }
        }

        private static IEnumerable<XAttribute> Attributes(object o, string prefix = "")
        {
            var defaults = DefaultOf(o.GetType());
            foreach (var p in o.GetType().GetProperties(BindingFlags.Public | BindingFlags.Instance))
            {
                if (!p.CanRead || p.GetIndexParameters().Length > 0) continue;
                var t = p.PropertyType;
                // Only string, bool, int, float, decimal and enum properties are written, plus the
                // format, border and hyperlink below. Font, Color and Fill values are never saved,
                // unlike FastReport, whose report files hold them as attributes such as Font and
                // Fill.Color.
                if (Simple(t))
                {
                    if (!p.CanWrite || p.SetMethod == null || !p.SetMethod.IsPublic) continue;
                    var v = p.GetValue(o);
                    if (v == null || (defaults != null && Equals(v, p.GetValue(defaults)))) continue;
                    string s = Convert.ToString(v, CultureInfo.InvariantCulture);
                    if (t == typeof(string) && s.Length == 0) continue;
                    yield return new XAttribute(prefix + p.Name, s);
                }
                else if (prefix.Length == 0 && (t == typeof(Format.FormatBase) || t == typeof(Border) || t == typeof(Hyperlink)))
                {
                    var v = p.GetValue(o);
                    if (v == null) continue;
                    if (v is Format.FormatBase) yield return new XAttribute(p.Name, v.GetType().Name.Replace("Format", string.Empty));
                    foreach (var a in Attributes(v, p.Name + ".")) yield return a;
                }
            }
        }

        public static void Load(Report report, string text)
        {
            foreach (var p in report.Pages.ToList()) report.Pages.Remove(p);
            report.Dictionary.Totals.Clear();
            report.Dictionary.Parameters.Clear();
            if (string.IsNullOrWhiteSpace(text)) return;
            XElement root;
            try
            {
                root = XDocument.Parse(text).Root;
            }
            catch (System.Xml.XmlException)
            {
                return;
            }
            if (root == null) return;
            Apply(report, root);
            var pending = new List<(DataBand band, string source)>();
            var totals = new List<(Total total, XElement e)>();
            foreach (var e in root.Elements())
            {
                if (e.Name.LocalName == "Dictionary") LoadDictionary(report, e, totals);
                else Load(report, e, pending);
            }
            foreach (var (band, source) in pending)
            {
                band.DataSource = report.GetDataSource(source) ?? report.Dictionary.Register((System.Data.DataTable)null, source);
            }
            foreach (var (total, e) in totals)
            {
                string ev = (string)e.Attribute("Evaluator"), po = (string)e.Attribute("PrintOn");
                if (ev != null) total.Evaluator = report.FindObject(ev) as DataBand;
                if (po != null) total.PrintOn = report.FindObject(po) as BandBase;
            }
        }

        private static void LoadDictionary(Report report, XElement dict, List<(Total, XElement)> totals)
        {
            foreach (var e in dict.Elements())
            {
                string name = (string)e.Attribute("Name") ?? string.Empty;
                switch (e.Name.LocalName)
                {
                    case "Total":
                        var t = new Total();
                        Apply(t, e);
                        report.Dictionary.Totals.Add(t);
                        totals.Add((t, e));
                        break;
                    case "Parameter":
                        var p = new Parameter(name) { Expression = (string)e.Attribute("Expression") ?? string.Empty };
                        report.Dictionary.Parameters.Add(p);
                        break;
                    default:
                        // Relations and data connections are skipped, along with any table sources
                        // nested inside them, unlike FastReport, which loads them into the
                        // dictionary.
                        if (!e.Name.LocalName.EndsWith("DataSource") && e.Name.LocalName != "TableDataSource") break;
                        string alias = (string)e.Attribute("ReferenceName") ?? name;
                        if (alias.Contains(".")) alias = alias.Substring(alias.LastIndexOf('.') + 1);
                        var ds = report.GetDataSource(name) ?? report.GetDataSource(alias);
                        if (ds == null)
                        {
                            ds = report.Dictionary.Register((System.Data.DataTable)null, name);
                            // The DataType attribute written for each column at save is not read
                            // back, so a column is recreated by name only, unlike FastReport,
                            // which restores each column's type.
                            foreach (var c in e.Elements("Column")) ds.Columns.Add(new Column { Name = (string)c.Attribute("Name") ?? string.Empty, Enabled = true });
                        }
                        if ((string)e.Attribute("Enabled") == "true") ds.Enabled = true;
                        break;
                }
            }
        }

        private static void Load(Base parent, XElement e, List<(DataBand, string)> pending)
        {
            if (!Types.TryGetValue(e.Name.LocalName, out var type)) return;
            var obj = (Base)Activator.CreateInstance(type);
            Apply(obj, e);
            if (obj is DataBand d && e.Attribute("DataSource") != null) pending.Add((d, (string)e.Attribute("DataSource")));
            switch (parent)
            {
                case DataBand db when obj is DataHeaderBand h: db.Header = h; break;
                case DataBand db when obj is DataFooterBand f: db.Footer = f; break;
                case DataBand db when obj is DataBand || obj is GroupHeaderBand: db.Bands.Add((BandBase)obj); break;
                case GroupHeaderBand g when obj is DataBand gd: g.Data = gd; break;
                case GroupHeaderBand g when obj is GroupFooterBand gf: g.GroupFooter = gf; break;
                case GroupHeaderBand g when obj is GroupHeaderBand ng: g.NestedGroup = ng; break;
                case BandBase b when obj is ChildBand c: b.Child = c; break;
                default: obj.Parent = parent; break;
            }
            foreach (var c in e.Elements()) Load(obj, c, pending);
        }

        private static void Apply(object o, XElement e)
        {
            var format = e.Attribute("Format");
            if (format != null && o.GetType().GetProperty("Format")?.PropertyType == typeof(Format.FormatBase))
            {
                var ft = typeof(Format.FormatBase).Assembly.GetType("FastReport.Format." + format.Value + "Format");
                if (ft != null) o.GetType().GetProperty("Format").SetValue(o, Activator.CreateInstance(ft));
            }
            foreach (var a in e.Attributes())
            {
                string name = a.Name.LocalName;
                object target = o;
                int dot = name.IndexOf('.');
                if (dot > 0)
                {
                    target = o.GetType().GetProperty(name.Substring(0, dot), BindingFlags.Public | BindingFlags.Instance)?.GetValue(o);
                    name = name.Substring(dot + 1);
                    if (target == null) continue;
                }
                else if (name == "Format" && format != null) continue;
                Set(target, name, a.Value);
            }
        }

        private static void Set(object o, string name, string value)
        {
            var p = o.GetType().GetProperty(name, BindingFlags.Public | BindingFlags.Instance);
            if (p == null || !p.CanWrite || p.SetMethod == null || !p.SetMethod.IsPublic) return;
            try
            {
                var t = p.PropertyType;
                object v;
                if (t == typeof(string)) v = value;
                else if (t == typeof(bool)) v = string.Equals(value, "true", StringComparison.OrdinalIgnoreCase);
                else if (t == typeof(int)) v = int.Parse(value, CultureInfo.InvariantCulture);
                else if (t == typeof(float)) v = float.Parse(value, CultureInfo.InvariantCulture);
                else if (t == typeof(decimal)) v = decimal.Parse(value, CultureInfo.InvariantCulture);
                else if (t.IsEnum) v = Enum.Parse(t, value.Replace(' ', ','), true);
                else return;
                p.SetValue(o, v);
            }
            catch (FormatException)
            {
            }
            catch (ArgumentException)
            {
            }
            catch (OverflowException)
            {
            }
        }
    }
}
