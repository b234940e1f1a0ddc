// Stand-in for Telerik UI for WinForms: the masked edit box and the split container on Windows Forms controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Windows.Forms;

namespace Telerik.WinControls
{
    /// <summary>The element tree of a control: here only the control itself.</summary>
    public class ComponentElementTree
    {
        public ComponentElementTree(Control control)
        {
            Control = control;
        }

        public Control Control { get; }
    }

    /// <summary>The root element of a control: the looks that the designer sets.</summary>
    public class RootRadElement
    {
        public Color FocusBorderColor { get; set; } = Color.Empty;
        public Size MinSize { get; set; }
        public Size MaxSize { get; set; }
    }

    public class RadElement
    {
        public string Text { get; set; } = string.Empty;
        public Color FocusBorderColor { get; set; } = Color.Empty;
    }

    namespace Localization
    {
        /// <summary>The provider of a control family's texts, one for the process.</summary>
        public static class LocalizationProvider<T> where T : class, new()
        {
            private static T current;

            public static T CurrentProvider
            {
                get => current ?? (current = new T());
                set => current = value;
            }
        }
    }
}

namespace Telerik.WinControls.UI
{
    public enum MaskType { None, Standard, Regex, DateTime, Numeric, IP, EMail, TimeSpan, FreeFormDateTime }

    public class RadMaskedEditBoxElement : RadElement
    {
    }

    /// <summary>
    /// A text box; with MaskType Numeric and a .NET numeric format as Mask ("n", "c2"...) it shows its
    /// number in that format when it loses focus.
    /// </summary>
    public class RadMaskedEditBox : TextBox, ISupportInitialize
    {
        private readonly RadMaskedEditBoxElement element = new RadMaskedEditBoxElement();

        public RadMaskedEditBox()
        {
            ElementTree = new ComponentElementTree(this);
        }

        public string Mask { get; set; } = string.Empty;
        public MaskType MaskType { get; set; }
        public RootRadElement RootElement { get; } = new RootRadElement();
        public ComponentElementTree ElementTree { get; }
        public string ThemeName { get; set; } = string.Empty;
        public Color FocusBorderColor { get; set; } = Color.Empty;

        public RadElement GetChildAt(int index)
        {
            return element;
        }

        public object Value
        {
            get
            {
                if (MaskType == MaskType.Numeric && decimal.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d)) return d;
                return Text;
            }
            set => Text = Convert.ToString(value, CultureInfo.CurrentCulture);
        }

        protected override void OnLeave(EventArgs e)
        {
            if (MaskType == MaskType.Numeric && Mask.Length > 0
                && decimal.TryParse(Text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d))
            {
                try
                {
                    Text = d.ToString(Mask, CultureInfo.CurrentCulture);
                }
                catch (FormatException)
                {
                }
            }
            base.OnLeave(e);
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>How a split panel's size differs from an equal share.</summary>
    public class SplitPanelSizeInfo
    {
        public SizeF AutoSizeScale { get; set; }
        public Size SplitterCorrection { get; set; }
        public Size MinimumSize { get; set; }
    }

    public class SplitPanel : Panel, ISupportInitialize
    {
        public SplitPanelSizeInfo SizeInfo { get; } = new SplitPanelSizeInfo();
        public RootRadElement RootElement { get; } = new RootRadElement();
        public bool Collapsed { get; set; }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>Lays its split panels side by side (or one above the other): an equal share each, plus its correction.</summary>
    public class RadSplitContainer : Panel, ISupportInitialize
    {
        public Orientation Orientation { get; set; } = Orientation.Vertical;
        public RootRadElement RootElement { get; } = new RootRadElement();
        public int SplitterWidth { get; set; } = 4;
        public string ThemeName { get; set; } = string.Empty;

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            var panels = new System.Collections.Generic.List<SplitPanel>();
            foreach (Control c in Controls)
            {
                if (c is SplitPanel p && !p.Collapsed) panels.Add(p);
            }
            if (panels.Count == 0) return;
            var r = DisplayRectangle;
            bool sideBySide = Orientation == Orientation.Vertical;
            int total = (sideBySide ? r.Width : r.Height) - SplitterWidth * (panels.Count - 1);
            int share = total / panels.Count, pos = sideBySide ? r.Left : r.Top;
            for (int i = 0; i < panels.Count; i++)
            {
                int size = i == panels.Count - 1 ? (sideBySide ? r.Right : r.Bottom) - pos
                    : Math.Max(0, share + (sideBySide ? panels[i].SizeInfo.SplitterCorrection.Width : panels[i].SizeInfo.SplitterCorrection.Height));
                panels[i].Bounds = sideBySide ? new Rectangle(pos, r.Top, size, r.Height) : new Rectangle(r.Left, pos, r.Width, size);
                pos += size + SplitterWidth;
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
