// Stand-in for the FastReport report: it keeps pages, objects and registered data, and Prepare writes the rows as plain text.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text;
using FastReport.Data;
using FastReport.Export;

namespace FastReport
{
    public class ReportInfo
    {
        public string Name { get; set; } = string.Empty;
        public string Author { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public string Version { get; set; } = string.Empty;
        public DateTime Created { get; set; } = DateTime.Now;
        public DateTime Modified { get; set; } = DateTime.Now;
    }

    public class PrintSettings
    {
        public string Printer { get; set; } = string.Empty;
        public short Copies { get; set; } = 1;
        public bool ShowDialog { get; set; } = true;
        public string PageRange { get; set; } = string.Empty;
    }

    /// <summary>The pages that Prepare made: plain text, one page a report page printed.</summary>
    public class PreparedPages
    {
        internal readonly List<string> Pages = new List<string>();

        public int Count => Pages.Count;

        internal void Clear() => Pages.Clear();

        /// <summary>All the prepared text.</summary>
        public string Text => string.Join(Environment.NewLine, Pages);
    }

    public class Report : Base
    {
        public Report()
        {
            Pages = new PageCollection(this);
            Dictionary = new Dictionary();
        }

        public PageCollection Pages { get; }
        public Dictionary Dictionary { get; set; }
        public ReportInfo ReportInfo { get; } = new ReportInfo();
        public PrintSettings PrintSettings { get; } = new PrintSettings();
        public PreparedPages PreparedPages { get; } = new PreparedPages();
        public int InitialPageNumber { get; set; } = 1;
        public string FileName { get; set; } = string.Empty;
        public bool Compressed { get; set; }
#if NETFRAMEWORK
        /// <summary>Where Show puts the prepared text; a window of its own when not set.</summary>
        public FastReport.Preview.PreviewControl Preview { get; set; }
#endif

        /// <summary>Whether the last Prepare ended.</summary>
        public bool IsPrepared { get; private set; }

        public override void AddChild(Base child)
        {
            base.AddChild(child);
            if (child is PageBase p && !Pages.Contains(p)) Pages.Add(p);
        }

        public override void RemoveChild(Base child)
        {
            base.RemoveChild(child);
            if (child is PageBase p && Pages.Contains(p)) ((List<PageBase>)Pages).Remove(p);
        }

        // ---- data ----

        public void RegisterData(DataSet data)
        {
            if (data == null) return;
            foreach (DataTable t in data.Tables) Dictionary.Register(t, t.TableName);
        }

        public void RegisterData(DataSet data, string name)
        {
            RegisterData(data);
        }

        public void RegisterData(DataSet data, bool enabled)
        {
            RegisterData(data);
            if (data == null) return;
            foreach (DataTable t in data.Tables) GetDataSource(t.TableName).Enabled = enabled;
        }

        public void RegisterData(DataTable data, string name)
        {
            Dictionary.Register(data, name);
        }

        public void RegisterData(DataView data, string name)
        {
            Dictionary.Register(data, name);
        }

        public void RegisterData(DataRelation data, string name)
        {
        }

        /// <summary>The data source registered under that alias or name; null when there is none.</summary>
        public DataSourceBase GetDataSource(string alias)
        {
            return Dictionary.DataSources.FindByAlias(alias) ?? Dictionary.DataSources.FindByName(alias);
        }

        /// <summary>The object of that name anywhere in the report; null when there is none.</summary>
        public Base FindObject(string name)
        {
            foreach (Base b in AllObjects)
            {
                if (b.Name == name) return b;
            }
            return Dictionary.FindByName(name);
        }

        // ---- prepare, show, export ----

        /// <summary>Prints every page: its fixed bands' texts and one line a row of each data band.</summary>
        public bool Prepare()
        {
            return Prepare(false);
        }

        public bool Prepare(bool append)
        {
            if (!append) PreparedPages.Clear();
            foreach (var page in TextRenderer.Render(this, PreparedPages.Count)) PreparedPages.Pages.Add(page);
            IsPrepared = true;
            return true;
        }

        /// <summary>Prepares the report and shows it.</summary>
        public void Show()
        {
            Show(true);
        }

        public void Show(bool modal)
        {
            Prepare();
            ShowPrepared(modal);
        }

        /// <summary>Prints the prepared pages; the stand-in has no printer, so nothing goes out.</summary>
        public void PrintPrepared()
        {
        }

        public void ShowPrepared()
        {
            ShowPrepared(true);
        }

        public void ShowPrepared(bool modal)
        {
#if NETFRAMEWORK
            if (Preview != null)
            {
                Preview.Report = this;
                Preview.ShowText(PreparedPages.Text);
                return;
            }
            using (var f = new System.Windows.Forms.Form { Text = string.IsNullOrEmpty(ReportInfo.Name) ? Name : ReportInfo.Name, Width = 800, Height = 600 })
            {
                var pc = new FastReport.Preview.PreviewControl { Dock = System.Windows.Forms.DockStyle.Fill, Report = this };
                pc.ShowText(PreparedPages.Text);
                f.Controls.Add(pc);
                f.ShowDialog();
            }
#else
            Console.Out.WriteLine(PreparedPages.Text);
#endif
        }

        /// <summary>Opens the report's layout in the designer stand-in (the layout as text).</summary>
        public bool Design()
        {
#if NETFRAMEWORK
            using (var f = new System.Windows.Forms.Form { Text = Name, Width = 800, Height = 600 })
            {
                var dc = new FastReport.Design.StandardDesigner.DesignerControl { Dock = System.Windows.Forms.DockStyle.Fill, Report = this };
                f.Controls.Add(dc);
                f.ShowDialog();
            }
#endif
            return true;
        }

        public void Export(ExportBase export, Stream stream)
        {
            export.Export(this, stream);
        }

        public void Export(ExportBase export, string fileName)
        {
            export.Export(this, fileName);
        }

        // ---- save, load ----

        public string SaveToString()
        {
            return FrxFile.Save(this);
        }

        public void Save(string fileName)
        {
            File.WriteAllText(fileName, SaveToString(), Encoding.UTF8);
            FileName = fileName;
        }

        public void Save(Stream stream)
        {
            var bytes = Encoding.UTF8.GetBytes(SaveToString());
            stream.Write(bytes, 0, bytes.Length);
        }

        public void LoadFromString(string s)
        {
            FrxFile.Load(this, s);
        }

        public void Load(string fileName)
        {
            LoadFromString(File.ReadAllText(fileName));
            FileName = fileName;
        }

        public void Load(Stream stream)
        {
            using (var r = new StreamReader(stream, Encoding.UTF8, true, 4096, true)) LoadFromString(r.ReadToEnd());
        }

        /// <summary>The report's layout as saved; setting it loads that layout.</summary>
        public string ReportResourceString
        {
            get { return SaveToString(); }
            set { LoadFromString(value); }
        }

        /// <summary>Forgets pages, objects and data.</summary>
        public void Clear()
        {
            Pages.Clear();
            Children.Clear();
            Dictionary.Clear();
            PreparedPages.Clear();
            IsPrepared = false;
        }

        public override void Dispose()
        {
        }
    }
}
