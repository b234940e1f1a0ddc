// Stand-in for the Wisej.Web.Ext.NavigationBar extension: a side menu of items and sub-items, with its user block.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;

namespace Wisej.Web.Ext.NavigationBar
{
    /// <summary>
    /// This stub draws nothing: Logo, UserAvatar, ItemHeight, Indentation and the other look
    /// properties are only stored, unlike Wisej, which renders the bar with them.
    /// </summary>
    public class NavigationBar : Control
    {
        private NavigationBarItem _selectedItem;
        private bool _compactView;

        public NavigationBar()
        {
            Items = new NavigationBarItemCollection(this, null);
            Size = new Size(250, 400);
        }

        public NavigationBarItemCollection Items { get; }

        public string Logo { get; set; }
        public string UserAvatar { get; set; }
        public string UserName { get; set; }
        public string UserStatus { get; set; }
        public Color UserStatusColor { get; set; }
        public bool ShowHeader { get; set; } = true;
        public bool ShowUser { get; set; } = true;
        public int Indentation { get; set; } = 16;
        public int ItemHeight { get; set; } = 40;
        public AnchorStyles ResizableEdges { get; set; }
        public int CompactViewWidth { get; set; } = 60;

        public bool CompactView
        {
            get => _compactView;
            set
            {
                if (_compactView == value)
                    return;
                _compactView = value;
                if (value)
                    PanelCollapsed?.Invoke(this, EventArgs.Empty);
                else
                    PanelExpanded?.Invoke(this, EventArgs.Empty);
            }
        }

        public NavigationBarItem SelectedItem
        {
            get => _selectedItem;
            set
            {
                if (_selectedItem == value)
                    return;
                _selectedItem = value;
                OnSelectedItemChanged(EventArgs.Empty);
            }
        }

        public event EventHandler SelectedItemChanged;
        public event EventHandler PanelCollapsed;
        public event EventHandler PanelExpanded;
        public event EventHandler UserClick;
        public event EventHandler<NavigationBarItemClickEventArgs> ItemClick;

        protected virtual void OnSelectedItemChanged(EventArgs e) => SelectedItemChanged?.Invoke(this, e);

        internal void RaiseItemClick(NavigationBarItem item)
        {
            if (item.Items.Count > 0)
                item.Expanded = !item.Expanded;
            ItemClick?.Invoke(this, new NavigationBarItemClickEventArgs(item));
            SelectedItem = item;
        }

        internal void RaiseUserClick() => UserClick?.Invoke(this, EventArgs.Empty);

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if (!string.IsNullOrEmpty(UserName))
                node["user"] = UserName + (string.IsNullOrEmpty(UserStatus) ? "" : " (" + UserStatus + ")");
            if (_selectedItem != null)
                node["selected"] = _selectedItem.Text;
        }

        internal override IEnumerable<Component> DescribedParts() => Items;

        /// <summary>A click on the bar itself is a click on its user block.</summary>
        internal override void WebClick(IDictionary<string, string> args)
        {
            RaiseUserClick();
        }

        /// <summary>Selects an item by its name or text.</summary>
        internal override void WebSelect(IDictionary<string, string> args)
        {
            string key = args.TryGetValue("text", out var t) ? t : args.TryGetValue("value", out var v) ? v : null;
            var item = Find(Items, key) ?? throw new Wisej.Core.RefusedException("No item " + key + ".");
            RaiseItemClick(item);
        }

        private static NavigationBarItem Find(IEnumerable<NavigationBarItem> items, string key)
        {
            foreach (var i in items)
            {
                if (i.Name == key || i.Text == key)
                    return i;
                var sub = Find(i.Items, key);
                if (sub != null)
                    return sub;
            }
            return null;
        }
    }

    public class NavigationBarItemClickEventArgs : EventArgs
    {
        public NavigationBarItemClickEventArgs(NavigationBarItem item)
        {
            Item = item;
        }

        public NavigationBarItem Item { get; }
    }

    public class NavigationBarItem : Control
    {
        public NavigationBarItem()
        {
            Items = new NavigationBarItemCollection(null, this);
        }

        public NavigationBarItemCollection Items { get; }

        public string Icon { get; set; }
        public string InfoText { get; set; }
        public Color InfoTextBackColor { get; set; }
        public Color InfoTextForeColor { get; set; }
        public bool Expanded { get; set; }

        /// <summary>The item this one is under, or null at the top of the bar.</summary>
        public NavigationBarItem ParentItem { get; internal set; }

        public NavigationBar NavigationBar { get; internal set; }

        internal NavigationBar OwnerBar => NavigationBar ?? ParentItem?.OwnerBar;

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if (!string.IsNullOrEmpty(InfoText))
                node["info"] = InfoText;
        }

        internal override IEnumerable<Component> DescribedParts() => Items;

        internal override void WebClick(IDictionary<string, string> args)
        {
            if (!Enabled)
                throw new Wisej.Core.RefusedException("The item " + Name + " is disabled.");
            var bar = OwnerBar ?? throw new Wisej.Core.RefusedException("The item is in no navigation bar.");
            bar.RaiseItemClick(this);
        }

        internal override void WebSelect(IDictionary<string, string> args) => WebClick(args);
    }

    public class NavigationBarItemCollection : System.Collections.ObjectModel.Collection<NavigationBarItem>
    {
        private readonly NavigationBar _bar;
        private readonly NavigationBarItem _parent;

        internal NavigationBarItemCollection(NavigationBar bar, NavigationBarItem parent)
        {
            _bar = bar;
            _parent = parent;
        }

        public NavigationBarItem this[string key] => this.FirstOrDefault(i => string.Equals(i.Name, key, StringComparison.OrdinalIgnoreCase));

        public void AddRange(NavigationBarItem[] items)
        {
            foreach (var i in items)
                Add(i);
        }

        protected override void InsertItem(int index, NavigationBarItem item)
        {
            // An item lives under one parent: adding it again elsewhere moves it.
            if (item.ParentItem != null && item.ParentItem != _parent)
                item.ParentItem.Items.Remove(item);
            else if (item.NavigationBar != null && item.NavigationBar != _bar)
                item.NavigationBar.Items.Remove(item);
            if (Contains(item))
                return;
            base.InsertItem(index, item);
            item.ParentItem = _parent;
            item.NavigationBar = _bar;
        }

        protected override void RemoveItem(int index)
        {
            var item = this[index];
            base.RemoveItem(index);
            item.ParentItem = null;
            item.NavigationBar = null;
        }
    }
}
