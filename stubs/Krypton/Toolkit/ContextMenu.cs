// Stand-in for the Krypton Toolkit context menus: item trees shown as Windows Forms drop-down menus.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Krypton.Toolkit
{
    /// <summary>A list that takes only items of type T.</summary>
    public class TypedRestrictCollection<T> : IList<T>, IList
    {
        private readonly List<T> items = new List<T>();

        public int Count => items.Count;
        public bool IsReadOnly => false;
        public T this[int index] { get => items[index]; set => items[index] = value; }

        public void Add(T item) => items.Add(item);
        public void AddRange(T[] range) => items.AddRange(range);
        public void Insert(int index, T item) => items.Insert(index, item);
        public bool Remove(T item) => items.Remove(item);
        public void RemoveAt(int index) => items.RemoveAt(index);
        public void Clear() => items.Clear();
        public bool Contains(T item) => items.Contains(item);
        public int IndexOf(T item) => items.IndexOf(item);
        public void CopyTo(T[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<T> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();

        object IList.this[int index] { get => items[index]; set => items[index] = (T)value; }
        bool IList.IsFixedSize => false;
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        int IList.Add(object value) { items.Add((T)value); return items.Count - 1; }
        bool IList.Contains(object value) => value is T t && items.Contains(t);
        int IList.IndexOf(object value) => value is T t ? items.IndexOf(t) : -1;
        void IList.Insert(int index, object value) => items.Insert(index, (T)value);
        void IList.Remove(object value) { if (value is T t) items.Remove(t); }
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);
    }

    /// <summary>The items of a menu or of a group of items.</summary>
    public class KryptonContextMenuCollection : TypedRestrictCollection<KryptonContextMenuItemBase>
    {
    }

    /// <summary>Anything that a Krypton context menu lists.</summary>
    [ToolboxItem(false)]
    public abstract class KryptonContextMenuItemBase : Component
    {
        public bool Visible { get; set; } = true;
        public object Tag { get; set; }

        /// <summary>Adds this item's menu entries to a drop-down.</summary>
        internal abstract void AddTo(ToolStripItemCollection target);

        internal static void AddAll(IEnumerable<KryptonContextMenuItemBase> items, ToolStripItemCollection target)
        {
            foreach (var i in items)
            {
                if (i != null && i.Visible) i.AddTo(target);
            }
        }
    }

    /// <summary>A group of items, listed in place.</summary>
    public class KryptonContextMenuItems : KryptonContextMenuItemBase
    {
        public KryptonContextMenuItems()
        {
        }

        public KryptonContextMenuItems(KryptonContextMenuItemBase[] children)
        {
            Items.AddRange(children);
        }

        public KryptonContextMenuCollection Items { get; } = new KryptonContextMenuCollection();
        /// <summary>
        /// These palette states are kept but never read in this stub, so they change nothing that
        /// is drawn; in Krypton they restyle the items.
        /// </summary>
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();

        internal override void AddTo(ToolStripItemCollection target)
        {
            AddAll(Items, target);
        }
    }

    /// <summary>A menu entry; its Items make a sub-menu.</summary>
    public class KryptonContextMenuItem : KryptonContextMenuItemBase
    {
        public KryptonContextMenuItem()
        {
        }

        public KryptonContextMenuItem(string text)
        {
            Text = text;
        }

        public KryptonContextMenuItem(string text, EventHandler clickHandler) : this(text)
        {
            if (clickHandler != null) Click += clickHandler;
        }

        public KryptonContextMenuItem(string text, Image image, EventHandler clickHandler) : this(text, clickHandler)
        {
            Image = image;
        }

        public event EventHandler Click;
        public event EventHandler CheckedChanged;

        private bool isChecked;

        public string Text { get; set; } = string.Empty;
        public string ExtraText { get; set; } = string.Empty;
        public Image Image { get; set; }
        public Color ImageTransparentColor { get; set; } = Color.Empty;
        public bool Enabled { get; set; } = true;
        public bool CheckOnClick { get; set; }
        public bool AutoClose { get; set; } = true;
        public Keys ShortcutKeys { get; set; }
        public KryptonContextMenuCollection Items { get; } = new KryptonContextMenuCollection();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();

        public bool Checked
        {
            get => isChecked;
            set
            {
                if (isChecked == value) return;
                isChecked = value;
                CheckedChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public CheckState CheckState
        {
            get => isChecked ? CheckState.Checked : CheckState.Unchecked;
            // Indeterminate is not kept here: it sets Checked to true, so the getter then gives
            // CheckState.Checked, while Krypton's menu item keeps all three states.
            set => Checked = value != CheckState.Unchecked;
        }

        /// <summary>Raises Click, as choosing the entry does.</summary>
        public void PerformClick()
        {
            if (CheckOnClick) Checked = !Checked;
            Click?.Invoke(this, EventArgs.Empty);
        }

        internal override void AddTo(ToolStripItemCollection target)
        {
            var mi = new ToolStripMenuItem(Text, Image) { Enabled = Enabled, Checked = Checked, ShortcutKeys = ShortcutKeys, Tag = this };
            if (!string.IsNullOrEmpty(ExtraText)) mi.ShortcutKeyDisplayString = ExtraText;
            // AutoClose is not used in this stub: choosing the entry closes the drop-down as a
            // ToolStripMenuItem does, while in Krypton a false AutoClose keeps the menu open.
            if (Items.Count > 0) AddAll(Items, mi.DropDownItems);
            else mi.Click += (s, e) => PerformClick();
            target.Add(mi);
        }
    }

    public class KryptonContextMenuSeparator : KryptonContextMenuItemBase
    {
        public bool Horizontal { get; set; } = true;

        internal override void AddTo(ToolStripItemCollection target)
        {
            target.Add(new ToolStripSeparator());
        }
    }

    /// <summary>A title line of a menu.</summary>
    public class KryptonContextMenuHeading : KryptonContextMenuItemBase
    {
        public KryptonContextMenuHeading()
        {
        }

        public KryptonContextMenuHeading(string text)
        {
            Text = text;
        }

        public string Text { get; set; } = string.Empty;
        public string ExtraText { get; set; } = string.Empty;
        public Image Image { get; set; }

        internal override void AddTo(ToolStripItemCollection target)
        {
            var l = new ToolStripLabel(Text, Image);
            l.Font = new Font(l.Font, FontStyle.Bold);
            target.Add(l);
        }
    }

    /// <summary>A check box entry of a menu.</summary>
    public class KryptonContextMenuCheckBox : KryptonContextMenuItemBase
    {
        private CheckState state;

        public KryptonContextMenuCheckBox()
        {
        }

        public KryptonContextMenuCheckBox(string text)
        {
            Text = text;
        }

        public event EventHandler Click;
        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;

        public string Text { get; set; } = string.Empty;
        public string ExtraText { get; set; } = string.Empty;
        public Image Image { get; set; }
        public bool Enabled { get; set; } = true;
        public bool AutoCheck { get; set; } = true;
        public bool AutoClose { get; set; }

        public bool Checked
        {
            get => state != CheckState.Unchecked;
            set => CheckState = value ? CheckState.Checked : CheckState.Unchecked;
        }

        public CheckState CheckState
        {
            get => state;
            set
            {
                if (state == value) return;
                state = value;
                CheckedChanged?.Invoke(this, EventArgs.Empty);
                CheckStateChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public void PerformClick()
        {
            if (AutoCheck) Checked = !Checked;
            Click?.Invoke(this, EventArgs.Empty);
        }

        internal override void AddTo(ToolStripItemCollection target)
        {
            var mi = new ToolStripMenuItem(Text, Image) { Enabled = Enabled, Checked = Checked, Tag = this };
            // AutoClose, false by default here, is not read, so a click closes the drop-down
            // anyway; in Krypton a false AutoClose leaves the menu open after the check box is
            // toggled.
            mi.Click += (s, e) => PerformClick();
            target.Add(mi);
        }
    }

    /// <summary>A colour chooser entry: it opens the colour dialog.</summary>
    public class KryptonContextMenuColorColumns : KryptonContextMenuItemBase
    {
        private Color selected = Color.Empty;

        public event EventHandler<ColorEventArgs> SelectedColorChanged;

        public Color SelectedColor
        {
            get => selected;
            set
            {
                selected = value;
                SelectedColorChanged?.Invoke(this, new ColorEventArgs(value));
            }
        }

        public bool AutoClose { get; set; } = true;

        internal override void AddTo(ToolStripItemCollection target)
        {
            // Krypton shows columns of colour swatches inside the menu; this stub lists a single
            // "..." entry that opens the Windows colour dialog, and SelectedColor changes only
            // when the dialog returns OK.
            var mi = new ToolStripMenuItem("...") { Tag = this };
            mi.Click += (s, e) =>
            {
                using (var dlg = new ColorDialog { Color = selected })
                {
                    if (dlg.ShowDialog() == DialogResult.OK) SelectedColor = dlg.Color;
                }
            };
            target.Add(mi);
        }
    }

    /// <summary>A context menu: its items are shown as a Windows Forms drop-down menu.</summary>
    public class KryptonContextMenu : Component
    {
        private ContextMenuStrip strip;

        public KryptonContextMenu()
        {
        }

        public KryptonContextMenu(IContainer container)
        {
            container?.Add(this);
        }

        public event CancelEventHandler Opening;
        public event EventHandler Closed;

        public KryptonContextMenuCollection Items { get; } = new KryptonContextMenuCollection();
        public PaletteMode PaletteMode { get; set; }
        public object Tag { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();

        /// <summary>The menu as a Windows Forms drop-down, built from the items as they are now.</summary>
        internal ContextMenuStrip Build()
        {
            strip?.Dispose();
            strip = new ContextMenuStrip();
            KryptonContextMenuItemBase.AddAll(Items, strip.Items);
            strip.Closed += (s, e) => Closed?.Invoke(this, EventArgs.Empty);
            return strip;
        }

        public bool Show(Control caller, Point screenPt)
        {
            var e = new CancelEventArgs();
            Opening?.Invoke(this, e);
            if (e.Cancel) return false;
            Build().Show(screenPt);
            return true;
        }

        public bool Show(Control caller)
        {
            return Show(caller, caller == null ? Cursor.Position : caller.PointToScreen(new Point(0, caller.Height)));
        }

        public void Close()
        {
            strip?.Close();
        }
    }
}
