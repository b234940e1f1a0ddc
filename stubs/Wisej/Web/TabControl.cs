// Stand-in for Wisej.Web.TabControl and TabPage: pages, the selected page, closing a page.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Wisej.Web
{
    public class TabPage : Panel
    {
        public TabPage()
        {
        }

        public TabPage(string text)
        {
            Text = text;
        }

        public int ImageIndex { get; set; } = -1;
        public string ImageKey { get; set; }
        public bool UseVisualStyleBackColor { get; set; }
        public bool Hidden { get; set; }

        public TabControl TabControl => Parent as TabControl;

        internal override void WebClick(IDictionary<string, string> args)
        {
            var tc = TabControl ?? throw new Wisej.Core.RefusedException("The page is in no tab control.");
            if (args.TryGetValue("close", out var close) && CheckBox.ParseBool(close))
                tc.ClosePage(this);
            else
                tc.SelectedTab = this;
        }
    }

    public class TabControl : Control
    {
        private int _selectedIndex = -1;

        public TabControl()
        {
            TabPages = new TabPageCollection(this);
        }

        public TabPageCollection TabPages { get; }

        public TabAlignment Alignment { get; set; }
        public TabSizeMode SizeMode { get; set; }
        public Size ItemSize { get; set; }
        public Padding PageInsets { get; set; }
        public bool Multiline { get; set; }
        public bool ShowToolTips { get; set; }
        public bool ShowCloseButton { get; set; }
        public Orientation Orientation { get; set; }
        public BorderStyle BorderStyle { get; set; }

        public int TabCount => TabPages.Count;

        public int SelectedIndex
        {
            get => _selectedIndex < TabPages.Count ? _selectedIndex : -1;
            set
            {
                if (value < -1 || value >= TabPages.Count)
                    throw new ArgumentOutOfRangeException(nameof(SelectedIndex));
                if (_selectedIndex == value)
                    return;
                var old = SelectedTab;
                var newPage = value >= 0 ? TabPages[value] : null;
                var deselecting = new TabControlCancelEventArgs(old, _selectedIndex, false, TabControlAction.Deselecting);
                if (old != null)
                    OnDeselecting(deselecting);
                var selecting = new TabControlCancelEventArgs(newPage, value, false, TabControlAction.Selecting);
                OnSelecting(selecting);
                if (deselecting.Cancel || selecting.Cancel)
                    return;
                int oldIndex = _selectedIndex;
                _selectedIndex = value;
                if (old != null)
                    OnDeselected(new TabControlEventArgs(old, oldIndex, TabControlAction.Deselected));
                OnSelected(new TabControlEventArgs(newPage, value, TabControlAction.Selected));
                OnSelectedIndexChanged(EventArgs.Empty);
            }
        }

        public TabPage SelectedTab
        {
            get => SelectedIndex >= 0 ? TabPages[SelectedIndex] : null;
            set
            {
                int i = value == null ? -1 : TabPages.IndexOf(value);
                if (i >= 0 || value == null)
                    SelectedIndex = i;
            }
        }

        public void SelectTab(int index) => SelectedIndex = index;

        public void SelectTab(TabPage page) => SelectedTab = page;

        public void SelectTab(string name) => SelectedTab = TabPages[name];

        public event EventHandler SelectedIndexChanged;
        public event TabControlCancelEventHandler Selecting;
        public event TabControlEventHandler Selected;
        public event TabControlCancelEventHandler Deselecting;
        public event TabControlEventHandler Deselected;
        public event TabControlCancelEventHandler TabClosing;
        public event TabControlEventHandler TabClosed;

        protected virtual void OnSelectedIndexChanged(EventArgs e) => SelectedIndexChanged?.Invoke(this, e);
        protected virtual void OnSelecting(TabControlCancelEventArgs e) => Selecting?.Invoke(this, e);
        protected virtual void OnSelected(TabControlEventArgs e) => Selected?.Invoke(this, e);
        protected virtual void OnDeselecting(TabControlCancelEventArgs e) => Deselecting?.Invoke(this, e);
        protected virtual void OnDeselected(TabControlEventArgs e) => Deselected?.Invoke(this, e);
        protected virtual void OnTabClosing(TabControlCancelEventArgs e) => TabClosing?.Invoke(this, e);
        protected virtual void OnTabClosed(TabControlEventArgs e) => TabClosed?.Invoke(this, e);

        internal override bool ShowsChild(Control child) => child == SelectedTab;

        protected override void OnControlAdded(ControlEventArgs e)
        {
            if (e.Control is TabPage page && !TabPages.Contains(page))
                TabPages.AddFromControls(page);
            base.OnControlAdded(e);
        }

        /// <summary>The page's close button: TabClosing, then the page leaves the control, then TabClosed.</summary>
        internal void ClosePage(TabPage page)
        {
            int index = TabPages.IndexOf(page);
            var closing = new TabControlCancelEventArgs(page, index, false, TabControlAction.Deselecting);
            OnTabClosing(closing);
            if (closing.Cancel)
                return;
            TabPages.Remove(page);
            OnTabClosed(new TabControlEventArgs(page, index, TabControlAction.Deselected));
        }

        /// <summary>Keeps the selection on a page when pages come and go.</summary>
        internal void PagesChanged(int removedIndex)
        {
            if (TabPages.Count == 0)
            {
                if (_selectedIndex != -1)
                {
                    _selectedIndex = -1;
                    OnSelectedIndexChanged(EventArgs.Empty);
                }
                return;
            }
            if (_selectedIndex < 0)
            {
                SelectedIndex = 0;
                return;
            }
            if (removedIndex >= 0 && removedIndex <= _selectedIndex)
            {
                int target = Math.Max(0, Math.Min(TabPages.Count - 1, removedIndex == _selectedIndex ? removedIndex - 1 : _selectedIndex - 1));
                _selectedIndex = -2;
                SelectedIndex = target;
            }
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            node["selectedIndex"] = SelectedIndex;
        }

        /// <summary>Selects a page by index or by its name or text.</summary>
        internal override void WebSelect(IDictionary<string, string> args)
        {
            if (args.TryGetValue("index", out var si))
                SelectedIndex = int.Parse(si);
            else if (args.TryGetValue("text", out var text))
                SelectedTab = TabPages.FirstOrDefault(p => p.Name == text || p.Text == text) ?? throw new Wisej.Core.RefusedException("No such page: " + text);
            else
                throw new Wisej.Core.RefusedException("Give index or text.");
        }
    }

    public class TabPageCollection : System.Collections.ObjectModel.Collection<TabPage>
    {
        private readonly TabControl _owner;

        public TabPageCollection(TabControl owner)
        {
            _owner = owner;
        }

        public TabPage this[string key] => this.FirstOrDefault(p => string.Equals(p.Name, key, StringComparison.OrdinalIgnoreCase));

        public TabPage Add(string text)
        {
            var p = new TabPage(text);
            Add(p);
            return p;
        }

        public TabPage Add(string key, string text)
        {
            var p = new TabPage(text) { Name = key };
            Add(p);
            return p;
        }

        public void AddRange(TabPage[] pages)
        {
            foreach (var p in pages)
                Add(p);
        }

        public bool ContainsKey(string key) => this[key] != null;

        public int IndexOfKey(string key)
        {
            var p = this[key];
            return p == null ? -1 : IndexOf(p);
        }

        public void RemoveByKey(string key)
        {
            var p = this[key];
            if (p != null)
                Remove(p);
        }

        internal void AddFromControls(TabPage page)
        {
            Items.Add(page);
            _owner.PagesChanged(-1);
        }

        protected override void InsertItem(int index, TabPage item)
        {
            base.InsertItem(index, item);
            _owner.Controls.Insert(Math.Min(index, _owner.Controls.Count), item);
            _owner.PagesChanged(-1);
        }

        protected override void RemoveItem(int index)
        {
            var item = this[index];
            base.RemoveItem(index);
            _owner.Controls.Remove(item);
            _owner.PagesChanged(index);
        }

        protected override void ClearItems()
        {
            var all = this.ToArray();
            base.ClearItems();
            foreach (var p in all)
                _owner.Controls.Remove(p);
            _owner.PagesChanged(0);
        }
    }
}
