// Stand-in for Krypton Ribbon: tabs of groups of buttons, drawn as rows of Windows Forms buttons.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Krypton.Toolkit;

namespace Krypton.Ribbon
{
    public enum QATLocation { Above, Below, Hidden }
    public enum GroupItemSize { Small, Medium, Large }
    public enum GroupButtonType { Push, Check, DropDown, Split }

    /// <summary>Anything that a ribbon shows; a change redraws the ribbons.</summary>
    [ToolboxItem(false)]
    public abstract class KryptonRibbonElement : Component
    {
        private bool visible = true;

        internal static event EventHandler AnyChanged;

        public object Tag { get; set; }
        public string KeyTip { get; set; } = string.Empty;
        public bool Visible { get => visible; set { visible = value; Changed(); } }

        internal static void Changed()
        {
            AnyChanged?.Invoke(null, EventArgs.Empty);
        }
    }

    /// <summary>A list of ribbon elements; a change redraws the ribbons.</summary>
    public class KryptonRibbonCollection<T> : IList<T>, IList
    {
        private readonly List<T> items = new List<T>();

        public int Count => items.Count;
        public bool IsReadOnly => false;
        public T this[int index] { get => items[index]; set { items[index] = value; KryptonRibbonElement.Changed(); } }

        public void Add(T item) { items.Add(item); KryptonRibbonElement.Changed(); }
        public void AddRange(T[] range) { items.AddRange(range); KryptonRibbonElement.Changed(); }
        public void Insert(int index, T item) { items.Insert(index, item); KryptonRibbonElement.Changed(); }
        public bool Remove(T item) { bool r = items.Remove(item); KryptonRibbonElement.Changed(); return r; }
        public void RemoveAt(int index) { items.RemoveAt(index); KryptonRibbonElement.Changed(); }
        public void Clear() { items.Clear(); KryptonRibbonElement.Changed(); }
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
    }

    public class KryptonRibbonTab : KryptonRibbonElement
    {
        private string text = string.Empty;

        public KryptonRibbonCollection<KryptonRibbonGroup> Groups { get; } = new KryptonRibbonCollection<KryptonRibbonGroup>();
        public string Text { get => text; set { text = value ?? string.Empty; Changed(); } }
    }

    public class KryptonRibbonGroup : KryptonRibbonElement
    {
        private string textLine1 = string.Empty, textLine2 = string.Empty;

        /// <summary>
        /// No launcher button is drawn in this stub, so nothing on screen raises this event,
        /// whatever DialogBoxLauncher says. The Krypton group draws a launcher button that raises
        /// it when clicked.
        /// </summary>
        public event EventHandler DialogBoxLauncherClick;

        public KryptonRibbonCollection<KryptonRibbonGroupContainer> Items { get; } = new KryptonRibbonCollection<KryptonRibbonGroupContainer>();
        public string TextLine1 { get => textLine1; set { textLine1 = value ?? string.Empty; Changed(); } }
        public string TextLine2 { get => textLine2; set { textLine2 = value ?? string.Empty; Changed(); } }
        public Image Image { get; set; }
        public int MinimumWidth { get; set; } = -1;
        public int MaximumWidth { get; set; } = -1;
        public bool AllowCollapsed { get; set; } = true;
        public bool DialogBoxLauncher { get; set; } = true;

        internal void PerformDialogBoxLauncherClick() => DialogBoxLauncherClick?.Invoke(this, EventArgs.Empty);
    }

    /// <summary>Something that a group or container lists.</summary>
    public abstract class KryptonRibbonGroupItem : KryptonRibbonElement
    {
        internal abstract void AddTo(Control.ControlCollection target);
    }

    /// <summary>Something that a group lists directly.</summary>
    public abstract class KryptonRibbonGroupContainer : KryptonRibbonGroupItem
    {
    }

    /// <summary>Up to three items shown together.</summary>
    public class KryptonRibbonGroupTriple : KryptonRibbonGroupContainer
    {
        public KryptonRibbonCollection<KryptonRibbonGroupItem> Items { get; } = new KryptonRibbonCollection<KryptonRibbonGroupItem>();
        public GroupItemSize MinimumSize { get; set; } = GroupItemSize.Small;
        public GroupItemSize MaximumSize { get; set; } = GroupItemSize.Large;
        public RibbonItemAlignment ItemAlignment { get; set; }

        internal override void AddTo(Control.ControlCollection target)
        {
            foreach (var i in Items)
            {
                if (i != null && i.Visible) i.AddTo(target);
            }
        }
    }

    public enum RibbonItemAlignment { Near, Center, Far }

    public class KryptonRibbonGroupSeparator : KryptonRibbonGroupContainer
    {
        internal override void AddTo(Control.ControlCollection target)
        {
            target.Add(new Label { Width = 2, Height = 60, BorderStyle = BorderStyle.Fixed3D, Margin = new Padding(3) });
        }
    }

    /// <summary>A ribbon button; Click is raised when it is pressed.</summary>
    public class KryptonRibbonGroupButton : KryptonRibbonGroupItem
    {
        private string textLine1 = string.Empty, textLine2 = string.Empty;
        private bool enabled = true, isChecked;

        public event EventHandler Click;
        public event EventHandler CheckedChanged;

        public string TextLine1 { get => textLine1; set { textLine1 = value ?? string.Empty; Changed(); } }
        public string TextLine2 { get => textLine2; set { textLine2 = value ?? string.Empty; Changed(); } }
        public Image ImageSmall { get; set; }
        public Image ImageLarge { get; set; }
        public GroupButtonType ButtonType { get; set; }
        public KryptonContextMenu KryptonContextMenu { get; set; }
        /// <summary>
        /// The tooltip values are only stored here, and no tooltip is shown on hover, unlike the
        /// Krypton ribbon, which shows them.
        /// </summary>
        public string ToolTipTitle { get; set; } = string.Empty;
        public string ToolTipBody { get; set; } = string.Empty;
        public Image ToolTipImage { get; set; }
        public LabelStyle ToolTipStyle { get; set; }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }

        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                CheckedChanged?.Invoke(this, EventArgs.Empty);
                Changed();
            }
        }

        /// <summary>Raises Click, as a press does; a drop-down button shows its menu instead.</summary>
        public void PerformClick()
        {
            if (ButtonType == GroupButtonType.Check) Checked = !Checked;
            Click?.Invoke(this, EventArgs.Empty);
        }

        internal override void AddTo(Control.ControlCollection target)
        {
            string text = (TextLine1 + " " + TextLine2).Trim();
            var b = new Button
            {
                Text = text,
                Image = ImageLarge ?? ImageSmall,
                TextImageRelation = TextImageRelation.ImageAboveText,
                AutoSize = true,
                AutoSizeMode = AutoSizeMode.GrowAndShrink,
                MinimumSize = new Size(48, 0),
                Enabled = Enabled,
                FlatStyle = isChecked ? FlatStyle.Popup : FlatStyle.Standard,
                Margin = new Padding(1),
                Tag = this
            };
            b.Click += (s, e) =>
            {
                if (ButtonType == GroupButtonType.DropDown && KryptonContextMenu != null)
                {
                    KryptonContextMenu.Show(b);
                    return;
                }
                PerformClick();
            };
            target.Add(b);
        }
    }

    /// <summary>A button spec of the ribbon's application menu.</summary>
    public class ButtonSpecAppMenu : ButtonSpec
    {
    }

    /// <summary>The application button and its menu.</summary>
    public class RibbonAppButton
    {
        public Color AppButtonBaseColorDark { get; set; } = Color.Empty;
        public Color AppButtonBaseColorLight { get; set; } = Color.Empty;
        public Image AppButtonImage { get; set; }
        public string AppButtonText { get; set; } = string.Empty;
        public bool AppButtonShowRecentDocs { get; set; } = true;
        public bool AppButtonVisible { get; set; } = true;
        public KryptonContextMenuCollection AppButtonMenuItems { get; } = new KryptonContextMenuCollection();
    }

    public class RibbonStrings
    {
        public string RecentDocuments { get; set; } = string.Empty;
    }

    /// <summary>
    /// The ribbon: a row with the application menu button and one button a tab, over the selected tab's
    /// groups of buttons. It redraws after any change of its tabs, groups or buttons.
    /// </summary>
    public class KryptonRibbon : Panel, ISupportInitialize
    {
        private readonly FlowLayoutPanel tabRow;
        private readonly FlowLayoutPanel groupRow;
        private readonly Button appButton;
        private KryptonRibbonTab selectedTab;
        private bool pending;

        public KryptonRibbon()
        {
            Dock = DockStyle.Top;
            // The groups past the window's width are reached by scrolling the group row sideways.
            Height = 132 + SystemInformation.HorizontalScrollBarHeight;
            MinimumSize = new Size(0, Height);
            groupRow = new FlowLayoutPanel { Dock = DockStyle.Fill, WrapContents = false, AutoScroll = true };
            tabRow = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false };
            appButton = new Button { AutoSize = true, Margin = new Padding(1) };
            appButton.Click += (s, e) => ShowAppMenu();
            Controls.Add(groupRow);
            Controls.Add(tabRow);
            ButtonSpecStrip.Attach(this, ButtonSpecs, DockStyle.Right);
            KryptonRibbonElement.AnyChanged += ElementChanged;
        }

        public event EventHandler SelectedTabChanged;

        public KryptonRibbonCollection<KryptonRibbonTab> RibbonTabs { get; } = new KryptonRibbonCollection<KryptonRibbonTab>();
        public RibbonAppButton RibbonAppButton { get; } = new RibbonAppButton();
        public RibbonStrings RibbonStrings { get; } = new RibbonStrings();
        public ButtonSpecAnyCollection ButtonSpecs { get; } = new ButtonSpecAnyCollection();
        /// <summary>
        /// This is only stored; the stub ribbon never merges into the form's caption bar, unlike
        /// the Krypton ribbon when this is set.
        /// </summary>
        public bool AllowFormIntegrate { get; set; }
        public Size HideRibbonSize { get; set; }
        public bool InDesignHelperMode { get; set; }
        /// <summary>
        /// This is only stored; the stub draws no quick access toolbar in any position, unlike the
        /// Krypton ribbon, which places one above or below the tabs by this value.
        /// </summary>
        public QATLocation QATLocation { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();

        public KryptonRibbonTab SelectedTab
        {
            get => selectedTab;
            set
            {
                if (selectedTab == value) return;
                selectedTab = value;
                Rebuild();
                SelectedTabChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        private void ElementChanged(object sender, EventArgs e)
        {
            if (pending || IsDisposed) return;
            if (IsHandleCreated)
            {
                pending = true;
                BeginInvoke((MethodInvoker)Rebuild);
            }
        }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            Rebuild();
        }

        protected override void Dispose(bool disposing)
        {
            KryptonRibbonElement.AnyChanged -= ElementChanged;
            base.Dispose(disposing);
        }

        private void ShowAppMenu()
        {
            var strip = new ContextMenuStrip();
            foreach (var i in RibbonAppButton.AppButtonMenuItems)
            {
                if (i != null && i.Visible) i.AddTo(strip.Items);
            }
            strip.Show(appButton, new Point(0, appButton.Height));
        }

        /// <summary>Draws the tab row and the selected tab's groups as they are now.</summary>
        public void Rebuild()
        {
            pending = false;
            if (IsDisposed) return;
            if (selectedTab != null && (!RibbonTabs.Contains(selectedTab) || !selectedTab.Visible)) selectedTab = null;
            if (selectedTab == null)
            {
                foreach (var t in RibbonTabs)
                {
                    if (t.Visible) { selectedTab = t; break; }
                }
            }

            tabRow.SuspendLayout();
            Clear(tabRow.Controls);
            appButton.Text = string.IsNullOrEmpty(RibbonAppButton.AppButtonText) ? "\u2261" : RibbonAppButton.AppButtonText;
            appButton.Visible = RibbonAppButton.AppButtonVisible;
            tabRow.Controls.Add(appButton);
            foreach (var t in RibbonTabs)
            {
                if (!t.Visible) continue;
                var rb = new RadioButton { Appearance = Appearance.Button, AutoSize = true, Text = t.Text, Checked = t == selectedTab, Tag = t, Margin = new Padding(1) };
                rb.Click += (s, e) => SelectedTab = (KryptonRibbonTab)((Control)s).Tag;
                tabRow.Controls.Add(rb);
            }
            tabRow.ResumeLayout();

            groupRow.SuspendLayout();
            Clear(groupRow.Controls);
            if (selectedTab != null)
            {
                foreach (var g in selectedTab.Groups)
                {
                    if (g == null || !g.Visible) continue;
                    var box = new GroupBox { Text = (g.TextLine1 + " " + g.TextLine2).Trim(), AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, Margin = new Padding(2), Tag = g };
                    var flow = new FlowLayoutPanel { Location = new Point(3, 16), AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false };
                    foreach (var c in g.Items)
                    {
                        if (c != null && c.Visible) c.AddTo(flow.Controls);
                    }
                    box.Controls.Add(flow);
                    if (g.MinimumWidth > 0) box.MinimumSize = new Size(g.MinimumWidth, 0);
                    groupRow.Controls.Add(box);
                }
            }
            groupRow.ResumeLayout();
        }

        private void Clear(Control.ControlCollection controls)
        {
            var old = new Control[controls.Count];
            controls.CopyTo(old, 0);
            controls.Clear();
            foreach (var c in old)
            {
                if (c != appButton) c.Dispose();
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
