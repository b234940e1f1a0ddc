// Stand-in for the Krypton Toolkit palette state objects: they keep the looks that the designer sets.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Krypton.Toolkit
{
    /// <summary>Back colours and image of one state.</summary>
    public class PaletteBack
    {
        public Color Color1 { get; set; } = Color.Empty;
        public Color Color2 { get; set; } = Color.Empty;
        public PaletteColorStyle ColorStyle { get; set; }
        public float ColorAngle { get; set; } = -1f;
        public Image Image { get; set; }
        public PaletteImageStyle ImageStyle { get; set; }
        public PaletteRectangleAlign ImageAlign { get; set; }
        public InheritBool Draw { get; set; }
        public PaletteGraphicsHint GraphicsHint { get; set; }
    }

    /// <summary>Border of one state.</summary>
    public class PaletteBorder
    {
        public Color Color1 { get; set; } = Color.Empty;
        public Color Color2 { get; set; } = Color.Empty;
        public PaletteColorStyle ColorStyle { get; set; }
        public float ColorAngle { get; set; } = -1f;
        public PaletteDrawBorders DrawBorders { get; set; } = PaletteDrawBorders.Inherit;
        public PaletteGraphicsHint GraphicsHint { get; set; }
        public int Width { get; set; } = -1;
        public float Rounding { get; set; } = -1f;
        public InheritBool Draw { get; set; }
    }

    /// <summary>Short or long text of a content.</summary>
    public class PaletteContentText
    {
        public Font Font { get; set; }
        public Color Color1 { get; set; } = Color.Empty;
        public Color Color2 { get; set; } = Color.Empty;
        public PaletteColorStyle ColorStyle { get; set; }
        public PaletteRelativeAlign TextH { get; set; } = PaletteRelativeAlign.Inherit;
        public PaletteRelativeAlign TextV { get; set; } = PaletteRelativeAlign.Inherit;
        public InheritBool MultiLine { get; set; }
        public PaletteRelativeAlign MultiLineH { get; set; } = PaletteRelativeAlign.Inherit;
        public PaletteTextTrim Trim { get; set; }
        public PaletteImageStyle ImageStyle { get; set; }
        public InheritBool Prefix { get; set; }
    }

    /// <summary>Image placement of a content.</summary>
    public class PaletteContentImage
    {
        public PaletteRelativeAlign ImageH { get; set; } = PaletteRelativeAlign.Inherit;
        public PaletteRelativeAlign ImageV { get; set; } = PaletteRelativeAlign.Inherit;
    }

    /// <summary>Texts, image and padding of one state.</summary>
    public class PaletteContent
    {
        public PaletteContentText ShortText { get; } = new PaletteContentText();
        public PaletteContentText LongText { get; } = new PaletteContentText();
        public PaletteContentImage Image { get; } = new PaletteContentImage();
        public Padding Padding { get; set; } = new Padding(-1);
        // Input controls and grid cells keep one font and colour pair on the content itself.
        public Font Font { get; set; }
        public Color Color1 { get; set; } = Color.Empty;
        public Color Color2 { get; set; } = Color.Empty;
        public PaletteRelativeAlign TextH { get; set; } = PaletteRelativeAlign.Inherit;
    }

    /// <summary>Back, border and content of one state.</summary>
    public class PaletteTripleRedirect
    {
        public PaletteBack Back { get; } = new PaletteBack();
        public PaletteBorder Border { get; } = new PaletteBorder();
        public PaletteContent Content { get; } = new PaletteContent();
    }

    /// <summary>A header group: its two headers, back and border.</summary>
    public class PaletteHeaderGroupRedirect
    {
        public PaletteTripleRedirect HeaderPrimary { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect HeaderSecondary { get; } = new PaletteTripleRedirect();
        public PaletteBack Back { get; } = new PaletteBack();
        public PaletteBorder Border { get; } = new PaletteBorder();
    }

    /// <summary>The ribbon's general texts.</summary>
    public class PaletteRibbonGeneral
    {
        public Font TextFont { get; set; }
        public Font ContextTextFont { get; set; }
    }

    /// <summary>
    /// The looks of one state (common, normal, disabled, pressed...) of any Krypton control: every part
    /// that a control of this stand-in may have, kept and not drawn.
    /// </summary>
    public class PaletteControlState : PaletteTripleRedirect
    {
        public PaletteContentText ShortText { get; } = new PaletteContentText();
        public PaletteContentText LongText { get; } = new PaletteContentText();
        public PaletteTripleRedirect Header { get; } = new PaletteTripleRedirect();
        public PaletteHeaderGroupRedirect HeaderGroup { get; } = new PaletteHeaderGroupRedirect();
        public PaletteTripleRedirect Tab { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect ComboBox { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect Item { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect Node { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect MiniButton { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect DataCell { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect HeaderRow { get; } = new PaletteTripleRedirect();
        public PaletteTripleRedirect HeaderColumn { get; } = new PaletteTripleRedirect();
        public PaletteBack Background { get; } = new PaletteBack();
        public PaletteBack Panel { get; } = new PaletteBack();
        public PaletteBack Page { get; } = new PaletteBack();
        public PaletteContent ItemTextStandard { get; } = new PaletteContent();
        public PaletteRibbonGeneral RibbonGeneral { get; } = new PaletteRibbonGeneral();
        // A panel's own state holds its back directly.
        public Color Color1 { get; set; } = Color.Empty;
        public Color Color2 { get; set; } = Color.Empty;
        public Image Image { get; set; }
        public PaletteImageStyle ImageStyle { get; set; }
        public PaletteRectangleAlign ImageAlign { get; set; }
        public Font Font { get; set; }
        public PaletteBackStyle BackStyle { get; set; }
    }

    /// <summary>Back colours that a container may take from a palette.</summary>
    public interface IPaletteBack
    {
    }
}
