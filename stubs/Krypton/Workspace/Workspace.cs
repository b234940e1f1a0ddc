// Stand-in for Krypton Workspace: cells (navigators) laid out side by side or one above the other.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Krypton.Navigator;
using Krypton.Toolkit;

namespace Krypton.Workspace
{
    /// <summary>The children (sequences and cells) of a sequence; a change lays the workspace out again.</summary>
    public class KryptonWorkspaceCollection : IList<Component>, IList
    {
        private readonly List<Component> items = new List<Component>();
        private readonly KryptonWorkspaceSequence owner;

        internal KryptonWorkspaceCollection(KryptonWorkspaceSequence owner)
        {
            this.owner = owner;
        }

        public int Count => items.Count;
        public bool IsReadOnly => false;
        public Component this[int index] { get => items[index]; set { items[index] = value; Changed(value); } }

        public void Add(Component item) { items.Add(item); Changed(item); }
        public void AddRange(Component[] range) { foreach (var c in range) { items.Add(c); Changed(c); } }
        public void Insert(int index, Component item) { items.Insert(index, item); Changed(item); }
        public bool Remove(Component item) { bool r = items.Remove(item); Changed(null); return r; }
        public void RemoveAt(int index) { items.RemoveAt(index); Changed(null); }
        public void Clear() { items.Clear(); Changed(null); }
        public bool Contains(Component item) => items.Contains(item);
        public int IndexOf(Component item) => items.IndexOf(item);
        public void CopyTo(Component[] array, int arrayIndex) => items.CopyTo(array, arrayIndex);
        public IEnumerator<Component> GetEnumerator() => items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => items.GetEnumerator();

        object IList.this[int index] { get => items[index]; set => this[index] = (Component)value; }
        bool IList.IsFixedSize => false;
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        int IList.Add(object value) { Add((Component)value); return items.Count - 1; }
        bool IList.Contains(object value) => value is Component c && items.Contains(c);
        int IList.IndexOf(object value) => value is Component c ? items.IndexOf(c) : -1;
        void IList.Insert(int index, object value) => Insert(index, (Component)value);
        void IList.Remove(object value) { if (value is Component c) Remove(c); }
        void ICollection.CopyTo(Array array, int index) => ((ICollection)items).CopyTo(array, index);

        private void Changed(Component added)
        {
            if (added is KryptonWorkspaceSequence s) s.ParentSequence = owner;
            owner.OnChanged();
        }
    }

    /// <summary>Children laid out in a row (Horizontal) or a column (Vertical).</summary>
    [ToolboxItem(false)]
    public class KryptonWorkspaceSequence : Component
    {
        public KryptonWorkspaceSequence()
        {
            Children = new KryptonWorkspaceCollection(this);
        }

        public KryptonWorkspaceSequence(Orientation orientation) : this()
        {
            Orientation = orientation;
        }

        internal KryptonWorkspaceSequence ParentSequence;

        public KryptonWorkspaceCollection Children { get; }
        public Orientation Orientation { get; set; } = Orientation.Horizontal;
        public string StarSize { get; set; } = "50*,50*";
        public string UniqueName { get; set; } = Guid.NewGuid().ToString("N");
        public bool Visible { get; set; } = true;
        public KryptonWorkspace WorkspaceControl { get; set; }

        internal KryptonWorkspace Workspace
        {
            get
            {
                var s = this;
                while (s.ParentSequence != null) s = s.ParentSequence;
                return s.WorkspaceControl;
            }
        }

        internal void OnChanged()
        {
            Workspace?.TreeChanged();
        }
    }

    /// <summary>A cell of the workspace: a navigator.</summary>
    public class KryptonWorkspaceCell : KryptonNavigator
    {
        public KryptonWorkspaceCell()
        {
        }

        public KryptonWorkspaceCell(string starSize)
        {
            StarSize = starSize;
        }

        public string StarSize { get; set; } = "50*,50*";
        public string UniqueName { get; set; } = Guid.NewGuid().ToString("N");
        public bool WorkspaceVisible { get; set; } = true;
    }

    /// <summary>Lays out the cells of its Root sequence over its area.</summary>
    public class KryptonWorkspace : Panel, ISupportInitialize
    {
        public KryptonWorkspace()
        {
            Root = new KryptonWorkspaceSequence { WorkspaceControl = this };
        }

        public KryptonWorkspaceSequence Root { get; }
        public PaletteMode PaletteMode { get; set; }
        /// <summary>
        /// Only stored in this stub and never read by the layout, unlike Krypton, where the
        /// maximized cell fills the whole workspace and the other cells are hidden.
        /// </summary>
        public KryptonWorkspaceCell MaximizedCell { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();

        internal void TreeChanged()
        {
            var cells = new List<KryptonWorkspaceCell>();
            Collect(Root, cells);
            SuspendLayout();
            foreach (var c in cells)
            {
                if (c.Parent != this) Controls.Add(c);
            }
            foreach (Control c in new ArrayList(Controls))
            {
                if (c is KryptonWorkspaceCell cell && !cells.Contains(cell)) Controls.Remove(cell);
            }
            ResumeLayout();
        }

        private static void Collect(KryptonWorkspaceSequence s, List<KryptonWorkspaceCell> cells)
        {
            foreach (var c in s.Children)
            {
                if (c is KryptonWorkspaceCell cell) cells.Add(cell);
                else if (c is KryptonWorkspaceSequence child) Collect(child, cells);
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            Place(Root, DisplayRectangle);
        }

        private static bool Shown(Component c)
        {
            if (c is KryptonWorkspaceCell cell) return cell.WorkspaceVisible;
            if (c is KryptonWorkspaceSequence s)
            {
                if (!s.Visible) return false;
                foreach (var x in s.Children) if (Shown(x)) return true;
            }
            return false;
        }

        /// <summary>Shares the rectangle out equally among the sequence's shown children.</summary>
        private static void Place(KryptonWorkspaceSequence s, Rectangle r)
        {
            var shown = new List<Component>();
            foreach (var c in s.Children) if (Shown(c)) shown.Add(c);
            // StarSize is never read here, unlike Krypton, which splits the space in proportion to
            // the children's star sizes and puts separators between them. The last child takes the
            // rounding remainder: a width of 100 over three children gives 33, 33 and 34.
            for (int i = 0; i < shown.Count; i++)
            {
                Rectangle part;
                if (s.Orientation == Orientation.Horizontal)
                {
                    int w = r.Width / shown.Count;
                    part = new Rectangle(r.X + i * w, r.Y, i == shown.Count - 1 ? r.Width - i * w : w, r.Height);
                }
                else
                {
                    int h = r.Height / shown.Count;
                    part = new Rectangle(r.X, r.Y + i * h, r.Width, i == shown.Count - 1 ? r.Height - i * h : h);
                }
                if (shown[i] is KryptonWorkspaceCell cell) cell.Bounds = part;
                else Place((KryptonWorkspaceSequence)shown[i], part);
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
