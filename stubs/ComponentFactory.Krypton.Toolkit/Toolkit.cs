// Stand-in for the old ComponentFactory Krypton Toolkit: its text box and button spec, on the Krypton stand-in's controls.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ComponentFactory.Krypton.Toolkit
{
    [Flags]
    public enum PaletteDrawBorders { None = 0, Top = 1, Bottom = 2, Left = 4, Right = 8, All = 15, Inherit = 16 }
    public enum PaletteGraphicsHint { Inherit, None, AntiAlias, HighQuality }
    public enum PaletteButtonStyle { Inherit, Standalone, Alternate, LowProfile, ButtonSpec, Custom1, Custom2, Custom3 }
    public enum LabelStyle { NormalControl, NormalPanel, TitleControl, TitlePanel, BoldControl, BoldPanel, ToolTip, SuperTip, KeyTip }

    public class PaletteBorder
    {
        public Color Color1 { get; set; } = Color.Empty;
        public PaletteDrawBorders DrawBorders { get; set; } = PaletteDrawBorders.Inherit;
        public PaletteGraphicsHint GraphicsHint { get; set; }
        public int Rounding { get; set; } = -1;
        public int Width { get; set; } = -1;
    }

    public class PaletteContent
    {
        public Padding Padding { get; set; } = new Padding(-1);
        public Font Font { get; set; }
        public Color Color1 { get; set; } = Color.Empty;
    }

    /// <summary>The looks of one state of an input control, kept and not drawn.</summary>
    public class PaletteInputControlTripleStates
    {
        public PaletteBorder Border { get; } = new PaletteBorder();
        public PaletteContent Content { get; } = new PaletteContent();
    }

    /// <summary>A button spec; it shows (and clicks) as the Krypton stand-in's button specs do.</summary>
    public class ButtonSpecAny : global::Krypton.Toolkit.ButtonSpecAny
    {
        public new PaletteButtonStyle Style { get; set; }
        public new LabelStyle ToolTipStyle { get; set; }
        public Image ToolTipImage { get; set; }
    }

    public class KryptonTextBox : global::Krypton.Toolkit.KryptonTextBox
    {
        public new PaletteInputControlTripleStates StateCommon { get; } = new PaletteInputControlTripleStates();
        public new PaletteInputControlTripleStates StateActive { get; } = new PaletteInputControlTripleStates();
        public new PaletteInputControlTripleStates StateNormal { get; } = new PaletteInputControlTripleStates();
    }
}
