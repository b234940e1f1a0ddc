// Stand-in for the FastReport bands and pages: where each object of a report prints.
using System;
using System.Collections.Generic;
using FastReport.Data;

namespace FastReport
{
    /// <summary>A horizontal strip of a page that holds objects.</summary>
    public class BandBase : ReportComponentBase
    {
        private ChildBand child;

        public BandBase()
        {
            Height = 37.8f;
        }

        public bool StartNewPage { get; set; }
        public bool PrintOnBottom { get; set; }
        public string OutlineExpression { get; set; } = string.Empty;
        public BandColumns Columns { get; } = new BandColumns();

        public ObjectCollection Objects
        {
            get
            {
                var c = new ObjectCollection();
                foreach (var b in Children)
                {
                    if (!(b is BandBase)) c.Add(b);
                }
                return c;
            }
        }

        public ChildBand Child
        {
            get => child;
            set
            {
                if (child != null) RemoveChild(child);
                child = value;
                if (child != null) AddChild(child);
            }
        }
    }

    public class BandColumns
    {
        public int Count { get; set; } = 1;
        public float Width { get; set; }
    }

    public class ChildBand : BandBase
    {
    }

    public class HeaderFooterBandBase : BandBase
    {
        public bool RepeatOnEveryPage { get; set; }
    }

    public class ReportTitleBand : BandBase
    {
    }

    public class ReportSummaryBand : BandBase
    {
    }

    public class PageHeaderBand : BandBase
    {
    }

    public class PageFooterBand : BandBase
    {
    }

    public class ColumnHeaderBand : BandBase
    {
    }

    public class ColumnFooterBand : BandBase
    {
    }

    public class OverlayBand : BandBase
    {
    }

    public class DataHeaderBand : HeaderFooterBandBase
    {
    }

    public class DataFooterBand : HeaderFooterBandBase
    {
    }

    public class GroupFooterBand : HeaderFooterBandBase
    {
    }

    /// <summary>An expression to sort the rows of a data band on.</summary>
    public class Sort
    {
        public Sort()
        {
        }

        public Sort(string expression)
        {
            Expression = expression;
        }

        public Sort(string expression, bool descending) : this(expression)
        {
            Descending = descending;
        }

        public string Expression { get; set; } = string.Empty;
        public bool Descending { get; set; }
    }

    public class SortCollection : List<Sort>
    {
    }

    /// <summary>The bands that a page or a data band holds, in print order.</summary>
    public class BandCollection : List<BandBase>
    {
        private readonly Base owner;

        public BandCollection(Base owner)
        {
            this.owner = owner;
        }

        public new void Add(BandBase band)
        {
            base.Add(band);
            owner.AddChild(band);
        }

        public new void Remove(BandBase band)
        {
            base.Remove(band);
            owner.RemoveChild(band);
        }

        public new void Insert(int index, BandBase band)
        {
            base.Insert(index, band);
            owner.AddChild(band);
        }
    }

    /// <summary>Prints once a row of its data source.</summary>
    public class DataBand : BandBase
    {
        private DataHeaderBand header;
        private DataFooterBand footer;

        public DataBand()
        {
            Bands = new BandCollection(this);
        }

        public DataSourceBase DataSource { get; set; }
        public string Filter { get; set; } = string.Empty;
        public SortCollection Sort { get; } = new SortCollection();
        public BandCollection Bands { get; }
        public Relation Relation { get; set; }
        public int RowCount { get; set; } = 1;
        public bool KeepTogether { get; set; }
        public bool ResetPageNumber { get; set; }

        public DataHeaderBand Header
        {
            get => header;
            set
            {
                if (header != null) RemoveChild(header);
                header = value;
                if (header != null) AddChild(header);
            }
        }

        public DataFooterBand Footer
        {
            get => footer;
            set
            {
                if (footer != null) RemoveChild(footer);
                footer = value;
                if (footer != null) AddChild(footer);
            }
        }
    }

    /// <summary>Prints once a value of its condition, before the rows of its data band that have it.</summary>
    public class GroupHeaderBand : HeaderFooterBandBase
    {
        private DataBand data;
        private GroupFooterBand groupFooter;
        private GroupHeaderBand nestedGroup;

        public string Condition { get; set; } = string.Empty;
        public SortOrder SortOrder { get; set; } = SortOrder.Ascending;
        public bool KeepTogether { get; set; }
        public bool ResetPageNumber { get; set; }

        public DataBand Data
        {
            get => data;
            set
            {
                if (data != null) RemoveChild(data);
                data = value;
                if (data != null) AddChild(data);
            }
        }

        public GroupFooterBand GroupFooter
        {
            get => groupFooter;
            set
            {
                if (groupFooter != null) RemoveChild(groupFooter);
                groupFooter = value;
                if (groupFooter != null) AddChild(groupFooter);
            }
        }

        public GroupHeaderBand NestedGroup
        {
            get => nestedGroup;
            set
            {
                if (nestedGroup != null) RemoveChild(nestedGroup);
                nestedGroup = value;
                if (nestedGroup != null) AddChild(nestedGroup);
            }
        }
    }

    public class PageBase : ComponentBase
    {
        /// <summary>Shows the page again in the preview that shows its report.</summary>
        public void Refresh()
        {
#if NETFRAMEWORK
            Report?.Preview?.Refresh();
#endif
        }
    }

    /// <summary>A page of the report design: its fixed bands and its data bands.</summary>
    public class ReportPage : PageBase
    {
        private ReportTitleBand reportTitle;
        private PageHeaderBand pageHeader;
        private PageFooterBand pageFooter;
        private ReportSummaryBand reportSummary;
        private ColumnHeaderBand columnHeader;
        private ColumnFooterBand columnFooter;
        private OverlayBand overlay;

        public ReportPage()
        {
            Bands = new BandCollection(this);
        }

        public BandCollection Bands { get; }
        public float PaperWidth { get; set; } = 210f;
        public float PaperHeight { get; set; } = 297f;
        public bool Landscape { get; set; }
        public float LeftMargin { get; set; } = 10f;
        public float TopMargin { get; set; } = 10f;
        public float RightMargin { get; set; } = 10f;
        public float BottomMargin { get; set; } = 10f;
        public bool ResetPageNumber { get; set; }
        public bool TitleBeforeHeader { get; set; } = true;
        public Watermark Watermark { get; set; } = new Watermark();
        public string OutlineExpression { get; set; } = string.Empty;

        public ReportTitleBand ReportTitle { get => reportTitle; set => Swap(ref reportTitle, value); }
        public PageHeaderBand PageHeader { get => pageHeader; set => Swap(ref pageHeader, value); }
        public PageFooterBand PageFooter { get => pageFooter; set => Swap(ref pageFooter, value); }
        public ReportSummaryBand ReportSummary { get => reportSummary; set => Swap(ref reportSummary, value); }
        public ColumnHeaderBand ColumnHeader { get => columnHeader; set => Swap(ref columnHeader, value); }
        public ColumnFooterBand ColumnFooter { get => columnFooter; set => Swap(ref columnFooter, value); }
        public OverlayBand Overlay { get => overlay; set => Swap(ref overlay, value); }

        private void Swap<T>(ref T field, T value) where T : BandBase
        {
            if (field != null) RemoveChild(field);
            field = value;
            if (field != null) AddChild(field);
        }

        /// <summary>Bands added as children (by Parent) that are neither fixed bands nor in Bands join Bands.</summary>
        public override void AddChild(Base child)
        {
            base.AddChild(child);
            if (child is BandBase b && !Bands.Contains(b) && b != reportTitle && b != pageHeader && b != pageFooter
                && b != reportSummary && b != columnHeader && b != columnFooter && b != overlay)
            {
                switch (b)
                {
                    case ReportTitleBand rt: reportTitle = rt; break;
                    case PageHeaderBand ph: pageHeader = ph; break;
                    case PageFooterBand pf: pageFooter = pf; break;
                    case ReportSummaryBand rs: reportSummary = rs; break;
                    case ColumnHeaderBand ch: columnHeader = ch; break;
                    case ColumnFooterBand cf: columnFooter = cf; break;
                    case OverlayBand ov: overlay = ov; break;
                    default: ((List<BandBase>)Bands).Add(b); break;
                }
            }
        }

        public override void RemoveChild(Base child)
        {
            base.RemoveChild(child);
            if (child is BandBase b) ((List<BandBase>)Bands).Remove(b);
        }
    }

    /// <summary>The pages of a report.</summary>
    public class PageCollection : List<PageBase>
    {
        private readonly Report owner;

        public PageCollection(Report owner)
        {
            this.owner = owner;
        }

        public new void Add(PageBase page)
        {
            if (Contains(page)) return;
            base.Add(page);
            owner.AddChild(page);
        }

        public new void Remove(PageBase page)
        {
            base.Remove(page);
            owner.RemoveChild(page);
        }

        public new void Clear()
        {
            foreach (var p in ToArray()) Remove(p);
        }
    }
}
