// Stand-in for the Krypton Toolkit button specs: small buttons that a control shows beside its content.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Krypton.Toolkit
{
    /// <summary>A small button hosted by a control; Click is raised when it is pressed.</summary>
    [ToolboxItem(false)]
    public class ButtonSpec : Component
    {
        private string text = string.Empty;
        private Image image;
        private bool visible = true;
        private ButtonEnabled enabled = ButtonEnabled.Container;
        private ButtonCheckState checkedState = ButtonCheckState.NotCheckButton;

        public event EventHandler Click;
        internal event EventHandler Changed;

        public string Text { get => text; set { text = value ?? string.Empty; OnChanged(); } }
        public string ExtraText { get; set; } = string.Empty;
        public Image Image { get => image; set { image = value; OnChanged(); } }
        public Color ImageTransparentColor { get; set; } = Color.Empty;
        public bool Visible { get => visible; set { visible = value; OnChanged(); } }
        public ButtonEnabled Enabled { get => enabled; set { enabled = value; OnChanged(); } }
        public ButtonCheckState Checked { get => checkedState; set { checkedState = value; OnChanged(); } }
        public PaletteButtonStyle Style { get; set; }
        public PaletteButtonSpecStyle Type { get; set; }
        public PaletteRelativeEdgeAlign Edge { get; set; }
        public PaletteButtonOrientation Orientation { get; set; }
        public LabelStyle ToolTipStyle { get; set; } = LabelStyle.ToolTip;
        public string ToolTipTitle { get; set; } = string.Empty;
        public string ToolTipBody { get; set; } = string.Empty;
        public string UniqueName { get; set; } = Guid.NewGuid().ToString("N");
        public object Tag { get; set; }
        public KryptonContextMenu KryptonContextMenu { get; set; }
        public bool AllowInheritToolTipTitle { get; set; } = true;

        /// <summary>Raises Click, as a press of the button does.</summary>
        public void PerformClick()
        {
            OnClick(EventArgs.Empty);
        }

        protected virtual void OnClick(EventArgs e)
        {
            Click?.Invoke(this, e);
        }

        private void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>A button spec that any control may host.</summary>
    public class ButtonSpecAny : ButtonSpec
    {
    }

    /// <summary>The button specs of one control; a change redraws the host's buttons.</summary>
    public class ButtonSpecCollection<T> : IList<T>, IList where T : ButtonSpec
    {
        private readonly List<T> items = new List<T>();
        internal event EventHandler Changed;

        public int Count => items.Count;
        public bool IsReadOnly => false;
        public T this[int index] { get => items[index]; set { items[index] = value; Hook(value); OnChanged(); } }

        public void Add(T item) { items.Add(item); Hook(item); OnChanged(); }
        public void AddRange(T[] range) { foreach (var i in range) { items.Add(i); Hook(i); } OnChanged(); }
        public void Insert(int index, T item) { items.Insert(index, item); Hook(item); OnChanged(); }
        public bool Remove(T item) { bool r = items.Remove(item); if (item != null) item.Changed -= ItemChanged; OnChanged(); return r; }
        public void RemoveAt(int index) { Remove(items[index]); }
        public void Clear() { foreach (var i in items) i.Changed -= ItemChanged; items.Clear(); OnChanged(); }
        public bool Contains(T item) => items.Contains(item);
        public int IndexOf(T item) => items.IndexOf(item);
        public void CopyTo(T[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();

        object IList.this[int index] { get => items[index]; set => this[index] = (T)value; }
        bool IList.IsFixedSize => false;
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        int IList.Add(object value) { Add((T)value); return items.Count - 1; }
        bool IList.Contains(object value) => value is T t && items.Contains(t);
        int IList.IndexOf(object value) => value is T t ? items.IndexOf(t) : -1;
        void IList.Insert(int index, object value) => Insert(index, (T)value);
        void IList.Remove(object value) { if (value is T t) Remove(t); }
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);

        private void Hook(T item)
        {
            if (item == null) return;
            item.Changed -= ItemChanged;
            item.Changed += ItemChanged;
        }

        private void ItemChanged(object sender, EventArgs e) => OnChanged();
        private void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>The button specs of a control that hosts ButtonSpecAny.</summary>
    public class ButtonSpecAnyCollection : ButtonSpecCollection<ButtonSpecAny>
    {
    }

    /// <summary>Shows the visible specs of a collection as small buttons inside their host control.</summary>
    [ToolboxItem(false)]
    internal class ButtonSpecStrip : FlowLayoutPanel
    {
        private readonly IEnumerable specs;
        private readonly ToolTip tip = new ToolTip();

        public ButtonSpecStrip(IEnumerable specs, DockStyle dock)
        {
            this.specs = specs;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
            WrapContents = false;
            Margin = Padding.Empty;
            Padding = Padding.Empty;
            Dock = dock;
            FlowDirection = FlowDirection.LeftToRight;
            BackColor = Color.Transparent;
            Visible = false;
        }

        public void Refresh(object sender, EventArgs e)
        {
            SuspendLayout();
            var old = new Control[Controls.Count];
            Controls.CopyTo(old, 0);
            Controls.Clear();
            foreach (var c in old) c.Dispose();
            bool any = false;
            foreach (ButtonSpec spec in specs)
            {
                // Edge and Orientation are not used in this stub, so the buttons go in collection
                // order from left to right, whereas Krypton places each button at the edge its
                // Edge names.
                if (!spec.Visible) continue;
                any = true;
                // Only ButtonEnabled.False disables the button in this stub, so Container and True
                // both give an enabled button; in Krypton, Container makes the button follow the
                // enabled state of its hosting control.
                var b = new Button
                {
                    Text = spec.Image == null ? (string.IsNullOrEmpty(spec.Text) ? ArrowText(spec.Type) : spec.Text) : spec.Text,
                    Image = spec.Image,
                    ImageAlign = ContentAlignment.MiddleLeft,
                    TextImageRelation = TextImageRelation.ImageBeforeText,
                    AutoSize = true,
                    AutoSizeMode = AutoSizeMode.GrowAndShrink,
                    FlatStyle = FlatStyle.Flat,
                    Margin = new Padding(1),
                    Enabled = spec.Enabled != ButtonEnabled.False,
                    TabStop = false,
                    Tag = spec
                };
                b.FlatAppearance.BorderSize = spec.Checked == ButtonCheckState.Checked ? 2 : 0;
                // A press here only raises Click, and a KryptonContextMenu set on the spec is
                // never shown, unlike Krypton, which opens that menu when the button is pressed.
                b.Click += (s, a) => ((ButtonSpec)((Control)s).Tag).PerformClick();
                // The tip shows here whenever ToolTipTitle is set, whatever the host's
                // AllowButtonSpecToolTips, and ToolTipBody is never shown; in Krypton the host's
                // AllowButtonSpecToolTips must be true before button spec tips appear.
                if (!string.IsNullOrEmpty(spec.ToolTipTitle)) tip.SetToolTip(b, spec.ToolTipTitle);
                Controls.Add(b);
            }
            Visible = any;
            ResumeLayout();
        }

        /// <summary>
        /// Krypton draws a palette glyph for the spec's Type; in this stub a spec with neither
        /// image nor text gets one of these characters instead, and any Type not listed gives
        /// "...".
        /// </summary>
        private static string ArrowText(PaletteButtonSpecStyle type)
        {
            switch (type)
            {
                case PaletteButtonSpecStyle.ArrowLeft: case PaletteButtonSpecStyle.Previous: return "<";
                case PaletteButtonSpecStyle.ArrowRight: case PaletteButtonSpecStyle.Next: return ">";
                case PaletteButtonSpecStyle.ArrowUp: return "^";
                case PaletteButtonSpecStyle.ArrowDown: case PaletteButtonSpecStyle.DropDown: return "v";
                case PaletteButtonSpecStyle.Close: return "x";
                default: return "...";
            }
        }

        /// <summary>Joins a collection to a strip inside the host, created on the first change.</summary>
        public static void Attach<T>(Control host, ButtonSpecCollection<T> collection, DockStyle dock) where T : ButtonSpec
        {
            ButtonSpecStrip strip = null;
            collection.Changed += (s, e) =>
            {
                if (strip == null)
                {
                    strip = new ButtonSpecStrip(collection, dock);
                    host.Controls.Add(strip);
                    // Laid out before the host's other docked children.
                    strip.SendToBack();
                    host.ControlAdded += (h, a) => { if (a.Control != strip) strip.SendToBack(); };
                }
                strip.Refresh(s, e);
            };
        }
    }
}
