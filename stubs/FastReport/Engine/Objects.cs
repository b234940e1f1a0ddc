// Stand-in for the FastReport report objects: pages, bands and texts, kept as a tree and not drawn.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using FastReport.Data;
using FastReport.Format;

namespace FastReport
{
    public enum HorzAlign { Left, Center, Right, Justify }
    public enum VertAlign { Top, Center, Bottom }
    public enum TextRenderType { Default, HtmlTags, HtmlParagraph, Inline }
    public enum HyperlinkKind { URL, PageNumber, Bookmark, DetailReport, DetailPage, Custom }
    public enum SortOrder { None, Ascending, Descending }
    public enum AutoShrinkMode { None, FontSize, FontWidth }
    public enum PrintOn { None = 0, FirstPage = 1, LastPage = 2, OddPages = 4, EvenPages = 8, RepeatedBand = 16, SinglePage = 32 }

    [Flags]
    public enum BorderLines { None = 0, Left = 1, Right = 2, Top = 4, Bottom = 8, All = 15 }

    [Flags]
    public enum PreviewButtons
    {
        None = 0, Print = 1, Open = 2, Save = 4, Email = 8, Find = 16, Zoom = 32, Outline = 64, PageSetup = 128,
        Edit = 256, Watermark = 512, Navigator = 1024, Close = 2048, Design = 4096, CopyPage = 8192, DeletePage = 16384,
        All = 32767
    }

    public class Border
    {
        public BorderLines Lines { get; set; }
        public Color Color { get; set; } = Color.Black;
        public float Width { get; set; } = 1f;
        public bool Shadow { get; set; }
    }

    public class Hyperlink
    {
        public HyperlinkKind Kind { get; set; }
        public string Value { get; set; } = string.Empty;
        public string Expression { get; set; } = string.Empty;
    }

    public class FillBase
    {
    }

    public class SolidFill : FillBase
    {
        public SolidFill()
        {
        }

        public SolidFill(Color color)
        {
            Color = color;
        }

        public Color Color { get; set; }
    }

    /// <summary>Anything of a report: it has a name, a parent and children.</summary>
    public class Base : IDisposable
    {
        private Base parent;
        internal readonly List<Base> Children = new List<Base>();

        public string Name { get; set; } = string.Empty;
        public string BaseName => GetType().Name;
        public object Tag { get; set; }

        /// <summary>Setting the parent adds the object to the parent's children.</summary>
        public Base Parent
        {
            get => parent;
            set
            {
                if (parent == value) return;
                parent?.RemoveChild(this);
                parent = value;
                parent?.AddChild(this);
            }
        }

        public ObjectCollection ChildObjects
        {
            get
            {
                var c = new ObjectCollection();
                foreach (var b in Children) c.Add(b);
                return c;
            }
        }

        public ObjectCollection AllObjects
        {
            get
            {
                var c = new ObjectCollection();
                Collect(this, c);
                return c;
            }
        }

        private static void Collect(Base b, ObjectCollection into)
        {
            foreach (var child in b.Children)
            {
                into.Add(child);
                Collect(child, into);
            }
        }

        /// <summary>The report that this object belongs to.</summary>
        public Report Report
        {
            get
            {
                Base b = this;
                while (b != null && !(b is Report)) b = b.parent;
                return (Report)b;
            }
        }

        public PageBase Page
        {
            get
            {
                Base b = this;
                while (b != null && !(b is PageBase)) b = b.parent;
                return (PageBase)b;
            }
        }

        public virtual void AddChild(Base child)
        {
            if (child == null || Children.Contains(child)) return;
            Children.Add(child);
            if (child.parent != this) child.parent = this;
        }

        public virtual void RemoveChild(Base child)
        {
            Children.Remove(child);
            if (child.parent == this) child.parent = null;
        }

        private static int uniqueCounter;

        /// <summary>Gives the object a name of its type and a number not yet used.</summary>
        public void CreateUniqueName()
        {
            uniqueCounter++;
            Name = BaseName + uniqueCounter;
        }

        public void SetName(string name)
        {
            Name = name;
        }

        public virtual void Dispose()
        {
        }
    }

    public class ObjectCollection : CollectionBase
    {
        public Base this[int index] => (Base)List[index];
        public int Add(Base b) => List.Add(b);
        public bool Contains(Base b) => List.Contains(b);
        public int IndexOf(Base b) => List.IndexOf(b);
        public void Remove(Base b) => List.Remove(b);
    }

    /// <summary>A placed object: bounds, visibility and the like.</summary>
    public class ComponentBase : Base
    {
        public float Left { get; set; }
        public float Top { get; set; }
        public virtual float Width { get; set; }
        public virtual float Height { get; set; }
        public bool Visible { get; set; } = true;
        public bool Printable { get; set; } = true;
#if NETFRAMEWORK
        public System.Windows.Forms.DockStyle Dock { get; set; }
        public System.Windows.Forms.AnchorStyles Anchor { get; set; } = System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Top;
#endif

        public RectangleF Bounds
        {
            get => new RectangleF(Left, Top, Width, Height);
            set
            {
                Left = value.Left;
                Top = value.Top;
                Width = value.Width;
                Height = value.Height;
            }
        }

        public float Right => Left + Width;
        public float Bottom => Top + Height;
    }

    /// <summary>An object printed on a band.</summary>
    public class ReportComponentBase : ComponentBase
    {
        public Border Border { get; set; } = new Border();
        public FillBase Fill { get; set; } = new FillBase();
        public Hyperlink Hyperlink { get; } = new Hyperlink();
        public bool CanGrow { get; set; }
        public bool CanShrink { get; set; }
        public bool CanBreak { get; set; } = true;
        public string Bookmark { get; set; } = string.Empty;
        public string Style { get; set; } = string.Empty;
        public PrintOn PrintOn { get; set; } = PrintOn.FirstPage | PrintOn.LastPage | PrintOn.OddPages | PrintOn.EvenPages | PrintOn.RepeatedBand | PrintOn.SinglePage;

        public event EventHandler BeforePrint;
        public event EventHandler AfterPrint;
        public event EventHandler AfterData;
        public event EventHandler Click;
        public event EventHandler MouseEnter;
        public event EventHandler MouseLeave;

        /// <summary>The colour of a solid fill; Transparent when the object has none.</summary>
        public Color FillColor
        {
            get => Fill is SolidFill s ? s.Color : Color.Transparent;
            set => Fill = new SolidFill(value);
        }

        internal void OnMouseEnter() => MouseEnter?.Invoke(this, EventArgs.Empty);
        internal void OnMouseLeave() => MouseLeave?.Invoke(this, EventArgs.Empty);

        internal void OnBeforePrint() => BeforePrint?.Invoke(this, EventArgs.Empty);
        internal void OnAfterPrint() => AfterPrint?.Invoke(this, EventArgs.Empty);
        internal void OnAfterData() => AfterData?.Invoke(this, EventArgs.Empty);
        internal void OnClick() => Click?.Invoke(this, EventArgs.Empty);
    }

    public class TextObjectBase : ReportComponentBase
    {
        public string Text { get; set; } = string.Empty;
        public FormatBase Format { get; set; } = new GeneralFormat();
        public bool AllowExpressions { get; set; } = true;
        public string Brackets { get; set; } = "[,]";
        public bool HideZeros { get; set; }
        public bool Duplicates { get; set; }
        public object Value { get; internal set; }
    }

    /// <summary>A text; brackets in it hold expressions such as [Table.Column] or [Page#].</summary>
    public class TextObject : TextObjectBase
    {
        public HorzAlign HorzAlign { get; set; }
        public VertAlign VertAlign { get; set; }
        public Font Font { get; set; }
        public Color TextColor { get; set; } = Color.Black;
        public TextRenderType TextRenderType { get; set; }
        public bool WordWrap { get; set; } = true;
        public AutoShrinkMode AutoShrink { get; set; }
        public int Angle { get; set; }
        public bool RightToLeft { get; set; }
        public bool HtmlTags { get => TextRenderType == TextRenderType.HtmlTags; set => TextRenderType = value ? TextRenderType.HtmlTags : TextRenderType.Default; }
    }

    public class RichObject : TextObjectBase
    {
    }

    public class PictureObjectBase : ReportComponentBase
    {
        public string DataColumn { get; set; } = string.Empty;
        public int Angle { get; set; }
        public float Transparency { get; set; }
#if NETFRAMEWORK
        public System.Windows.Forms.PictureBoxSizeMode SizeMode { get; set; } = System.Windows.Forms.PictureBoxSizeMode.Zoom;
#endif
    }

    public class PictureObject : PictureObjectBase
    {
        public Image Image { get; set; }
        public bool Tile { get; set; }
    }

    public class LineObject : ReportComponentBase
    {
    }

    public class ShapeObject : ReportComponentBase
    {
    }

    public class CheckBoxObject : ReportComponentBase
    {
        public bool Checked { get; set; }
        public string DataColumn { get; set; } = string.Empty;
        public string Expression { get; set; } = string.Empty;
    }

    /// <summary>A watermark of a page.</summary>
    public class Watermark
    {
        public bool Enabled { get; set; }
        public Image Image { get; set; }
        public string Text { get; set; } = string.Empty;
        public Font Font { get; set; }
        public float ImageTransparency { get; set; }
        public WatermarkImageSize ImageSize { get; set; }
    }

    public enum WatermarkImageSize { Normal, Center, Stretch, Zoom, Tile }
    public enum WatermarkTextRotation { Horizontal, Vertical, ForwardDiagonal, BackwardDiagonal }
}
