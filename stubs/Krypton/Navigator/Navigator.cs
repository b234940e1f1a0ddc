// Stand-in for Krypton Navigator: pages shown one at a time under a row of tab buttons.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Krypton.Toolkit;

namespace Krypton.Navigator
{
    public enum NavigatorMode
    {
        BarTabGroup, BarTabOnly, BarRibbonTabGroup, BarRibbonTabOnly, BarCheckButtonGroupOutside, BarCheckButtonGroupInside,
        BarCheckButtonGroupOnly, BarCheckButtonOnly, HeaderBarTabGroup, HeaderBarTabOnly, HeaderBarCheckButtonGroup,
        HeaderBarCheckButtonOnly, HeaderGroup, HeaderGroupTab, Group, Panel, StackCheckButtonGroup, StackCheckButtonHeaderGroup,
        OutlookFull, OutlookMini
    }

    public enum ButtonDisplay { Logic, Hide, ShowDisabled, ShowEnabled }
    public enum ButtonDisplayLogic { None, Context, NextPrevious, ContextNextPrevious }
    public enum DirectionButtonAction { None, SelectPage, MoveBar, ModeAppropriateAction }
    public enum CloseButtonAction { None, RemovePage, RemovePageAndDispose, HidePage }
    public enum ContextButtonAction { None, SelectPage }
    public enum MapKryptonPageText { None, Text, TextTitle, TextDescription, ToolTipTitle, ToolTipBody, TextTitle_Text, Text_TextTitle }
    public enum MapKryptonPageImage { None, Small, Medium, Large, ToolTip, SmallMedium, SmallMediumLarge, MediumSmall, LargeMediumSmall }
    public enum BarMultiline { Singleline, Multiline, Exactline, Shrinkline, Expandline }
    public enum BarItemSizing { SameHeight, SameWidth, SameWidthAndHeight, Individual }
    public enum TabBorderStyleNav { None }
    public enum PaletteNavButtonSpecStyle { Generic, ArrowLeft, ArrowRight, ArrowUp, ArrowDown, DropDown, PinVertical, PinHorizontal }
    public enum PopupPagePosition
    {
        AboveNear, AboveMatch, AboveFar, BelowNear, BelowMatch, BelowFar, NearTop, NearMatch, NearBottom,
        FarTop, FarMatch, FarBottom, ModeAppropriate
    }

    /// <summary>A button spec that a navigator shows beside its tabs.</summary>
    public class ButtonSpecNavigator : ButtonSpec
    {
        public PaletteNavButtonSpecStyle TypeRestricted { get; set; }
    }

    public class NavigatorButtonSpecCollection : ButtonSpecCollection<ButtonSpecNavigator>
    {
    }

    /// <summary>The navigator's buttons: its button specs and how the fixed buttons show.</summary>
    public class NavigatorButton
    {
        public NavigatorButtonSpecCollection ButtonSpecs { get; } = new NavigatorButtonSpecCollection();
        public ButtonDisplay CloseButtonDisplay { get; set; }
        public CloseButtonAction CloseButtonAction { get; set; }
        public ButtonDisplay NextButtonDisplay { get; set; }
        public DirectionButtonAction NextButtonAction { get; set; }
        public ButtonDisplay PreviousButtonDisplay { get; set; }
        public DirectionButtonAction PreviousButtonAction { get; set; }
        public ButtonDisplay ContextButtonDisplay { get; set; }
        public ContextButtonAction ContextButtonAction { get; set; }
        public MapKryptonPageImage ContextMenuMapImage { get; set; }
        public MapKryptonPageText ContextMenuMapText { get; set; }
        public ButtonDisplayLogic ButtonDisplayLogic { get; set; }
    }

    /// <summary>How the navigator's bar of tabs looks.</summary>
    public class NavigatorBar
    {
        public BarMultiline BarMultiline { get; set; }
        public VisualOrientation BarOrientation { get; set; }
        public VisualOrientation ItemOrientation { get; set; }
        public BarItemSizing ItemSizing { get; set; }
        public RelativePositionAlign ItemAlignment { get; set; }
        public Size ItemMinimumSize { get; set; }
        public Size ItemMaximumSize { get; set; }
        public TabStyle TabStyle { get; set; }
        public TabBorderStyle TabBorderStyle { get; set; }
        public ButtonStyle CheckButtonStyle { get; set; }
        public MapKryptonPageText BarMapText { get; set; }
        public MapKryptonPageText BarMapExtraText { get; set; }
        public MapKryptonPageImage BarMapImage { get; set; }
    }

    public class NavigatorGroup
    {
        public PaletteBackStyle GroupBackStyle { get; set; }
        public PaletteBorderStyle GroupBorderStyle { get; set; }
    }

    public class HeaderValues
    {
        public string Heading { get; set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public Image Image { get; set; }
        public MapKryptonPageImage MapImage { get; set; }
    }

    public class NavigatorHeader
    {
        public HeaderValues HeaderValuesPrimary { get; } = new HeaderValues();
        public HeaderStyle HeaderStylePrimary { get; set; }
        public HeaderStyle HeaderStyleSecondary { get; set; }
        public HeaderStyle HeaderStyleBar { get; set; }
    }

    public class NavigatorOutlookMini
    {
        public MapKryptonPageText MiniMapText { get; set; }
    }

    public class NavigatorOutlook
    {
        public NavigatorOutlookMini Mini { get; } = new NavigatorOutlookMini();
        public bool ShowDropDownButton { get; set; } = true;
        public Orientation Orientation { get; set; }
        public ButtonStyle CheckButtonStyle { get; set; }
    }

    public class NavigatorPopupPages
    {
        public PopupPagePosition Position { get; set; }
    }

    public class NavigatorPanel
    {
        public PaletteBackStyle PanelBackStyle { get; set; }
    }

    /// <summary>Says which page is about to be selected; Cancel keeps the current one.</summary>
    public class KryptonPageCancelEventArgs : CancelEventArgs
    {
        public KryptonPageCancelEventArgs(KryptonPage page, int index)
        {
            Item = page;
            Index = index;
        }

        public KryptonPage Item { get; }
        public int Index { get; }
    }

    /// <summary>A page of a navigator: a panel with the texts and images of its tab.</summary>
    [ToolboxItem(false)]
    public class KryptonPage : Panel, ISupportInitialize
    {
        internal KryptonNavigator Owner;
        private bool pageVisible = true;
        private int flags = 65534;

        public KryptonPage()
        {
            Dock = DockStyle.Fill;
        }

        public KryptonPage(string text) : this()
        {
            Text = text;
        }

        public KryptonPage(string text, string uniqueName) : this(text)
        {
            if (!string.IsNullOrEmpty(uniqueName)) UniqueName = uniqueName;
        }

        public KryptonPage(string text, Image imageSmall, string uniqueName) : this(text, uniqueName)
        {
            ImageSmall = imageSmall;
        }

        [Browsable(true)]
        public override string Text
        {
            get => base.Text;
            set
            {
                base.Text = value;
                Owner?.RefreshTabs();
            }
        }

        /// <summary>
        /// Of these page properties only TextTitle, ImageSmall and UniqueName are read in this
        /// stub; tool tips, the context menu and the medium and large images never show, unlike
        /// Krypton.
        /// </summary>
        public string TextTitle { get; set; } = string.Empty;
        public string TextDescription { get; set; } = string.Empty;
        public Image ImageSmall { get; set; }
        public Image ImageMedium { get; set; }
        public Image ImageLarge { get; set; }
        public string ToolTipTitle { get; set; } = string.Empty;
        public string ToolTipBody { get; set; } = string.Empty;
        public Image ToolTipImage { get; set; }
        public LabelStyle ToolTipStyle { get; set; }
        public string UniqueName { get; set; } = Guid.NewGuid().ToString("N");
        public Size AutoHiddenSlideSize { get; set; } = new Size(200, 200);
        public bool LastVisibleSet { get; set; } = true;
        public KryptonContextMenu KryptonContextMenu { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateSelected { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
        public PaletteControlState StateTracking { get; } = new PaletteControlState();
        public PaletteControlState StatePressed { get; } = new PaletteControlState();

        public int Flags { get => flags; set => flags = value; }

        /// <summary>Whether the page has a tab in its navigator (the page's own visibility elsewhere).</summary>
        public new bool Visible
        {
            get => Owner != null ? pageVisible : base.Visible;
            set
            {
                pageVisible = value;
                if (Owner != null) Owner.PageVisibleChanged(this);
                else base.Visible = value;
            }
        }

        private bool shownByOwner;

        /// <summary>Shows or hides the page's content, as its navigator selects it.</summary>
        internal void SetShown(bool show)
        {
            shownByOwner = true;
            try
            {
                base.Visible = show;
            }
            finally
            {
                shownByOwner = false;
            }
        }

        protected override void SetVisibleCore(bool value)
        {
            if (!shownByOwner)
            {
                pageVisible = value;
                if (Owner != null)
                {
                    Owner.PageVisibleChanged(this);
                    return;
                }
            }
            base.SetVisibleCore(value);
        }

        internal bool PageVisible => pageVisible;

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>The pages of a navigator, in tab order.</summary>
    public class KryptonPageCollection : IList<KryptonPage>, IList
    {
        private readonly List<KryptonPage> items = new List<KryptonPage>();
        private readonly KryptonNavigator owner;

        internal KryptonPageCollection(KryptonNavigator owner)
        {
            this.owner = owner;
        }

        public int Count => items.Count;
        public bool IsReadOnly => false;
        public KryptonPage this[int index] { get => items[index]; set { RemoveAt(index); Insert(index, value); } }

        /// <summary>The page with that unique name, else that name.</summary>
        public KryptonPage this[string name]
        {
            get
            {
                foreach (var p in items) if (p.UniqueName == name) return p;
                foreach (var p in items) if (p.Name == name) return p;
                return null;
            }
        }

        public void Add(KryptonPage item) => Insert(items.Count, item);
        public void AddRange(KryptonPage[] range) { foreach (var p in range) Add(p); }
        public void Insert(int index, KryptonPage item)
        {
            if (item == null || items.Contains(item)) return;
            items.Insert(index, item);
            owner.PageAdded(item);
        }
        public bool Remove(KryptonPage item)
        {
            if (!items.Remove(item)) return false;
            owner.PageRemoved(item);
            return true;
        }
        public void RemoveAt(int index) => Remove(items[index]);
        public void Clear()
        {
            foreach (var p in items.ToArray()) Remove(p);
        }
        public bool Contains(KryptonPage item) => items.Contains(item);
        public int IndexOf(KryptonPage item) => items.IndexOf(item);
        public void CopyTo(KryptonPage[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<KryptonPage> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();

        object IList.this[int index] { get => items[index]; set => this[index] = (KryptonPage)value; }
        bool IList.IsFixedSize => false;
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        int IList.Add(object value) { Add((KryptonPage)value); return items.Count - 1; }
        bool IList.Contains(object value) => value is KryptonPage p && items.Contains(p);
        int IList.IndexOf(object value) => value is KryptonPage p ? items.IndexOf(p) : -1;
        void IList.Insert(int index, object value) => Insert(index, (KryptonPage)value);
        void IList.Remove(object value) { if (value is KryptonPage p) Remove(p); }
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
    }

    /// <summary>Shows one of its pages at a time, with a row of tab buttons to choose it.</summary>
    public class KryptonNavigator : Panel, ISupportInitialize
    {
        private readonly FlowLayoutPanel header;
        private ButtonSpecStrip specStrip;
        private KryptonPage selected;
        private NavigatorMode mode = NavigatorMode.BarTabGroup;
        private bool autoSize;

        public KryptonNavigator()
        {
            Pages = new KryptonPageCollection(this);
            header = new FlowLayoutPanel
            {
                Dock = DockStyle.Top,
                AutoSize = true,
                AutoSizeMode = AutoSizeMode.GrowAndShrink,
                WrapContents = true,
                Margin = Padding.Empty,
                Visible = false
            };
            Controls.Add(header);
            Button.ButtonSpecs.Changed += (s, e) =>
            {
                if (specStrip == null) specStrip = new ButtonSpecStrip(Button.ButtonSpecs, DockStyle.None);
                specStrip.Refresh(s, e);
                RefreshTabs();
            };
        }

        public event EventHandler SelectedPageChanged;
        public event EventHandler SelectedIndexChanged;
        public event EventHandler<KryptonPageCancelEventArgs> Selecting;

        public KryptonPageCollection Pages { get; }
        /// <summary>
        /// Button, Bar, Group, Header, Outlook, PopupPages and Panel only hold their values:
        /// nothing in this stub reads them, so they change nothing on screen, unlike Krypton, which
        /// draws its bar, header, Outlook and popup layouts from them.
        /// </summary>
        public NavigatorButton Button { get; } = new NavigatorButton();
        public NavigatorBar Bar { get; } = new NavigatorBar();
        public NavigatorGroup Group { get; } = new NavigatorGroup();
        public NavigatorHeader Header { get; } = new NavigatorHeader();
        public NavigatorOutlook Outlook { get; } = new NavigatorOutlook();
        public NavigatorPopupPages PopupPages { get; } = new NavigatorPopupPages();
        public NavigatorPanel Panel { get; } = new NavigatorPanel();
        /// <summary>
        /// Never read here, so pages cannot be dragged whatever its value, unlike Krypton.
        /// </summary>
        public bool AllowPageDrag { get; set; }
        public KryptonForm Owner { get; set; }
        public bool ControlKryptonFormFeatures { get; set; }
        public bool AllowTabFocus { get; set; } = true;
        public PaletteBackStyle PageBackStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        /// <summary>
        /// These palette states, like those of each page, are never applied; the tabs are plain
        /// radio buttons in the system colors.
        /// </summary>
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateSelected { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
        public PaletteControlState StateTracking { get; } = new PaletteControlState();
        public PaletteControlState StatePressed { get; } = new PaletteControlState();

        /// <summary>Kept; the navigator keeps the size that it is given.</summary>
        public override bool AutoSize { get => autoSize; set => autoSize = value; }

        /// <summary>
        /// Setting the mode only decides, through ShowsTabs, whether the tab row appears; the stub
        /// has no other per-mode layout.
        /// </summary>
        public NavigatorMode NavigatorMode
        {
            get => mode;
            set
            {
                mode = value;
                RefreshTabs();
            }
        }

        public KryptonPage SelectedPage
        {
            get => selected;
            set => Select(value);
        }

        public int SelectedIndex
        {
            get => selected == null ? -1 : Pages.IndexOf(selected);
            set
            {
                if (value >= 0 && value < Pages.Count) Select(Pages[value]);
            }
        }

        /// <summary>
        /// Only Panel, Group and HeaderGroup hide the tabs; every other mode, Outlook and stack
        /// modes included, shows the same top row of buttons, unlike Krypton, which lays out each
        /// mode differently.
        /// </summary>
        private bool ShowsTabs => mode != NavigatorMode.Panel && mode != NavigatorMode.Group && mode != NavigatorMode.HeaderGroup;

        private void Select(KryptonPage page)
        {
            if (page == selected) return;
            if (page != null && (!Pages.Contains(page) || !page.PageVisible)) return;
            var e = new KryptonPageCancelEventArgs(page, page == null ? -1 : Pages.IndexOf(page));
            Selecting?.Invoke(this, e);
            if (e.Cancel) return;
            selected = page;
            ShowSelected();
            SelectedPageChanged?.Invoke(this, EventArgs.Empty);
            SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
        }

        private void ShowSelected()
        {
            foreach (var p in Pages)
            {
                bool show = p == selected && p.PageVisible;
                p.SetShown(show);
                if (show) p.BringToFront();
            }
            RefreshTabs();
        }

        internal void PageAdded(KryptonPage page)
        {
            page.Owner = this;
            page.Dock = DockStyle.Fill;
            page.SetShown(false);
            Controls.Add(page);
            header.SendToBack();
            if (selected == null && page.PageVisible) Select(page);
            else RefreshTabs();
        }

        internal void PageRemoved(KryptonPage page)
        {
            Controls.Remove(page);
            page.Owner = null;
            page.SetShown(page.PageVisible);
            if (page == selected)
            {
                selected = null;
                foreach (var p in Pages)
                {
                    if (p.PageVisible) { Select(p); break; }
                }
                if (selected == null)
                {
                    SelectedPageChanged?.Invoke(this, EventArgs.Empty);
                    SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
                }
            }
            RefreshTabs();
        }

        internal void PageVisibleChanged(KryptonPage page)
        {
            if (page == selected && !page.PageVisible)
            {
                selected = null;
                foreach (var p in Pages)
                {
                    if (p.PageVisible) { Select(p); break; }
                }
                if (selected == null) ShowSelected();
            }
            else if (selected == null && page.PageVisible)
            {
                Select(page);
            }
            else
            {
                ShowSelected();
            }
        }

        /// <summary>Rebuilds the tab buttons from the visible pages.</summary>
        internal void RefreshTabs()
        {
            header.SuspendLayout();
            var old = new Control[header.Controls.Count];
            header.Controls.CopyTo(old, 0);
            header.Controls.Clear();
            foreach (var c in old)
            {
                if (c != specStrip) c.Dispose();
            }
            int tabs = 0;
            if (ShowsTabs)
            {
                foreach (var p in Pages)
                {
                    if (!p.PageVisible) continue;
                    // The tab shows Text, or TextTitle when Text is empty, and ImageSmall, with
                    // Bar.BarMapText and Bar.BarMapImage ignored, unlike Krypton, which picks the
                    // tab's text and image through them.
                    var b = new RadioButton
                    {
                        Appearance = Appearance.Button,
                        AutoSize = true,
                        Text = string.IsNullOrEmpty(p.Text) ? p.TextTitle : p.Text,
                        Image = p.ImageSmall,
                        TextImageRelation = TextImageRelation.ImageBeforeText,
                        Checked = p == selected,
                        Margin = new Padding(1),
                        TabStop = false,
                        Tag = p
                    };
                    b.Click += (s, e) => SelectedPage = (KryptonPage)((Control)s).Tag;
                    header.Controls.Add(b);
                    tabs++;
                }
            }
            // Only the button specs join the tab row: no close, next, previous or context button
            // is ever built, whatever Button's display settings say, unlike Krypton.
            if (specStrip != null) header.Controls.Add(specStrip);
            bool anySpec = false;
            foreach (var b in Button.ButtonSpecs) anySpec |= b.Visible;
            header.Visible = tabs > 0 || anySpec;
            header.ResumeLayout();
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }
}
