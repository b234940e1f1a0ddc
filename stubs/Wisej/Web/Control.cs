// Stand-in for Wisej.Web.Control: the headless control tree (parent, children, state, focus, events, simple dock layout).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace Wisej.Web
{
    public partial class Control : Component, ISupportInitialize
    {
        private static Font _defaultFont;

        private ControlCollection _controls;
        private Control _parent;
        private string _text = "";
        private bool _visible = true;
        private bool _enabled = true;
        private Point _location;
        private Size _size;
        private DockStyle _dock;
        private Font _font;
        private Padding _padding;
        private Padding _margin = new Padding(3);
        private bool _loaded;
        private int _layoutSuspended;
        private ResponsiveProfileCollection _responsiveProfiles;

        public Control()
        {
            _size = DefaultSize;
        }

        public Control(string text)
            : this()
        {
            Text = text;
        }

        protected virtual Size DefaultSize => new Size(100, 23);

        #region Tree

        public ControlCollection Controls => _controls ?? (_controls = CreateControlsInstance());

        protected virtual ControlCollection CreateControlsInstance() => new ControlCollection(this);

        public bool HasChildren => _controls != null && _controls.Count > 0;

        public Control Parent
        {
            get => _parent;
            set
            {
                if (_parent == value)
                    return;
                if (value == null)
                    _parent.Controls.Remove(this);
                else
                    value.Controls.Add(this);
            }
        }

        /// <summary>Sets the parent without touching the collections; the collection calls it.</summary>
        internal void SetParentInternal(Control parent)
        {
            _parent = parent;
            OnParentChanged(EventArgs.Empty);
        }

        /// <summary>The page that holds the control.</summary>
        public Page ParentPage
        {
            get
            {
                for (var c = Parent; c != null; c = c.Parent)
                    if (c is Page p)
                        return p;
                return null;
            }
        }

        public Form ParentForm => FindForm();

        public Form FindForm()
        {
            for (var c = Parent; c != null; c = c.Parent)
                if (c is Form f)
                    return f;
            return null;
        }

        public Control TopLevelControl
        {
            get
            {
                var c = this;
                while (c.Parent != null)
                    c = c.Parent;
                return c;
            }
        }

        public bool Contains(Control control)
        {
            for (var c = control?.Parent; c != null; c = c.Parent)
                if (c == this)
                    return true;
            return false;
        }

        public void BringToFront()
        {
            Parent?.Controls.SetChildIndex(this, 0);
        }

        public void SendToBack()
        {
            Parent?.Controls.SetChildIndex(this, Parent.Controls.Count - 1);
        }

        #endregion

        #region Shown, Load and Appear

        /// <summary>True when the control belongs to the page or form the browser shows.</summary>
        internal virtual bool IsLive => Parent != null && Parent.IsLive;

        /// <summary>Whether a child is shown by this container (a tab control shows only its selected page).</summary>
        internal virtual bool ShowsChild(Control child) => true;

        /// <summary>True when the browser would draw the control: live, and it and its parents visible.</summary>
        internal bool IsDisplayed
        {
            get
            {
                if (!_visible || !IsLive)
                    return false;
                for (var c = this; c.Parent != null; c = c.Parent)
                {
                    if (!c.Parent._visible || !c.Parent.ShowsChild(c))
                        return false;
                }
                return true;
            }
        }

        /// <summary>Raises Load on the control and its children once they join a shown page or form.</summary>
        internal void RaiseLoad()
        {
            if (!IsLive)
                return;
            if (!_loaded)
            {
                _loaded = true;
                OnLoadInternal();
            }
            if (_controls != null)
                foreach (var c in _controls.ToArray())
                    c.RaiseLoad();
        }

        internal virtual void OnLoadInternal()
        {
        }

        /// <summary>
        /// Raises Appear for each control the browser now draws and had not, and Disappear for
        /// each one it no longer draws. True when an event was raised.
        /// </summary>
        internal static bool RaiseAppear(WebSession session)
        {
            var shown = new List<Control>();
            void Walk(Control c)
            {
                if (!c.IsDisplayed)
                    return;
                shown.Add(c);
                if (c._controls != null)
                    foreach (var child in c._controls.ToArray())
                        Walk(child);
            }
            if (session.MainPage != null)
                Walk(session.MainPage);
            foreach (var f in session.Forms.ToArray())
                Walk(f);
            foreach (var p in session.Popups.ToArray())
                Walk(p);

            bool fired = false;
            foreach (var gone in session.Appeared.Where(c => !shown.Contains(c)).ToList())
            {
                session.Appeared.Remove(gone);
                gone.OnDisappear(EventArgs.Empty);
                fired = true;
            }
            foreach (var c in shown)
            {
                if (session.Appeared.Add(c))
                {
                    c.OnAppear(EventArgs.Empty);
                    fired = true;
                }
            }
            return fired;
        }

        public event EventHandler Appear;
        public event EventHandler Disappear;

        protected virtual void OnAppear(EventArgs e) => Appear?.Invoke(this, e);
        protected virtual void OnDisappear(EventArgs e) => Disappear?.Invoke(this, e);

        #endregion

        #region State

        public override string Name { get; set; } = "";

        public virtual string Text
        {
            get => _text;
            set
            {
                value = value ?? "";
                if (_text == value)
                    return;
                _text = value;
                OnTextChanged(EventArgs.Empty);
            }
        }

        public bool Visible
        {
            get => _visible && (Parent == null || Parent.Visible);
            set
            {
                if (_visible == value)
                    return;
                _visible = value;
                OnVisibleChanged(EventArgs.Empty);
            }
        }

        public void Show() => Visible = true;

        public void Hide() => Visible = false;

        public virtual bool Enabled
        {
            get => _enabled && (Parent == null || Parent.Enabled);
            set
            {
                if (_enabled == value)
                    return;
                _enabled = value;
                OnEnabledChanged(EventArgs.Empty);
            }
        }

        public Point Location
        {
            get => _location;
            set
            {
                if (_location == value)
                    return;
                _location = value;
                OnLocationChanged(EventArgs.Empty);
            }
        }

        public int Left { get => _location.X; set => Location = new Point(value, _location.Y); }

        public int Top { get => _location.Y; set => Location = new Point(_location.X, value); }

        public int Right => _location.X + _size.Width;

        public int Bottom => _location.Y + _size.Height;

        public Size Size
        {
            get => _size;
            set
            {
                if (MaximumSize.Width > 0 && value.Width > MaximumSize.Width) value.Width = MaximumSize.Width;
                if (MaximumSize.Height > 0 && value.Height > MaximumSize.Height) value.Height = MaximumSize.Height;
                if (value.Width < MinimumSize.Width) value.Width = MinimumSize.Width;
                if (value.Height < MinimumSize.Height) value.Height = MinimumSize.Height;
                if (_size == value)
                    return;
                _size = value;
                OnResize(EventArgs.Empty);
                OnSizeChanged(EventArgs.Empty);
                LayoutChildren();
            }
        }

        public int Width { get => _size.Width; set => Size = new Size(value, _size.Height); }

        public int Height { get => _size.Height; set => Size = new Size(_size.Width, value); }

        public Rectangle Bounds
        {
            get => new Rectangle(_location, _size);
            set
            {
                Location = value.Location;
                Size = value.Size;
            }
        }

        /// <summary>
        /// Here the client area is the whole control. In Wisej it leaves out the borders, and for
        /// forms the title bar, so there it can be smaller than Size.
        /// </summary>
        public Size ClientSize
        {
            get => _size;
            set => Size = value;
        }

        public Rectangle ClientRectangle => new Rectangle(Point.Empty, _size);

        /// <summary>The bounds the control goes back to when it is restored.</summary>
        public Rectangle RestoreBounds { get; set; }

        public virtual Rectangle DisplayRectangle =>
            new Rectangle(_padding.Left, _padding.Top, Math.Max(0, _size.Width - _padding.Horizontal), Math.Max(0, _size.Height - _padding.Vertical));

        public virtual Size MinimumSize { get; set; }

        public virtual Size MaximumSize { get; set; }

        /// <summary>
        /// This is a plain flag here, and the control is never resized to fit its content; in Wisej
        /// a control with AutoSize set is sized to its content.
        /// </summary>
        public virtual bool AutoSize { get; set; }

        public DockStyle Dock
        {
            get => _dock;
            set
            {
                _dock = value;
                Parent?.LayoutChildren();
            }
        }

        public AnchorStyles Anchor { get; set; } = AnchorStyles.Top | AnchorStyles.Left;

        public Padding Padding
        {
            get => _padding;
            set
            {
                _padding = value;
                LayoutChildren();
            }
        }

        public Padding Margin
        {
            get => _margin;
            set => _margin = value;
        }

        public virtual Color BackColor { get; set; } = Color.Empty;

        public virtual Color ForeColor { get; set; } = Color.Empty;

        public virtual Font Font
        {
            get => _font ?? Parent?.Font ?? DefaultFont;
            set
            {
                _font = value;
                OnFontChanged(EventArgs.Empty);
            }
        }

        public static Font DefaultFont => _defaultFont ?? (_defaultFont = new Font("Arial", 9f));

        public virtual Image BackgroundImage { get; set; }

        public virtual string BackgroundImageSource { get; set; }

        public virtual ImageLayout BackgroundImageLayout { get; set; }

        public virtual string CssStyle { get; set; }

        public virtual string CssClass { get; set; }

        public virtual string ToolTipText { get; set; }

        public string AppearanceKey { get; set; }

        public string Role { get; set; }

        public bool ShowLoader { get; set; }

        public int TabIndex { get; set; }

        public bool TabStop { get; set; } = true;

        public bool CausesValidation { get; set; } = true;

        public virtual bool Focusable { get; set; } = true;

        public object DataSourceBindingContext { get; set; }

        public ControlBindingsCollection DataBindings { get; } = new ControlBindingsCollection();

        public ContextMenu ContextMenu { get; set; }

        public object Cursor { get; set; }

        public RightToLeft RightToLeft { get; set; }

        public bool AllowDrag { get; set; }

        public bool AllowDrop { get; set; }

        public bool Movable { get; set; }

        public bool Capture { get; set; }

        private ComponentToolCollection _tools;

        /// <summary>The tool buttons shown in the control (a field's side or a panel's header).</summary>
        public ComponentToolCollection Tools => _tools ?? (_tools = new ComponentToolCollection(this));

        internal bool HasTools => _tools != null && _tools.Count > 0;

        public event ToolClickEventHandler ToolClick;

        protected virtual void OnToolClick(ToolClickEventArgs e) => ToolClick?.Invoke(this, e);

        internal void RaiseToolClick(ComponentTool tool) => OnToolClick(new ToolClickEventArgs(tool));

        public ResponsiveProfileCollection ResponsiveProfiles => _responsiveProfiles ?? (_responsiveProfiles = new ResponsiveProfileCollection());

        #endregion

        #region Focus

        public bool Focused => Application.Current.FocusedControl == this;

        public bool ContainsFocus
        {
            get
            {
                var f = Application.Current.FocusedControl;
                return f != null && (f == this || Contains(f));
            }
        }

        public bool CanFocus => Visible && Enabled && Focusable;

        public bool CanSelect => CanFocus;

        /// <summary>
        /// This makes no CanFocus check, so a hidden, disabled or unfocusable control still takes
        /// the focus and true comes back. In Wisej, as in the desktop framework, Focus returns
        /// false for a control that cannot take focus.
        /// </summary>
        public bool Focus()
        {
            var session = Application.Current;
            var old = session.FocusedControl;
            if (old == this)
                return true;
            if (old != null && !old.IsDisposed)
            {
                old.OnLeave(EventArgs.Empty);
                if (old.CausesValidation && !old.RaiseValidation())
                    return false;
                old.OnLostFocus(EventArgs.Empty);
            }
            session.FocusedControl = this;
            OnEnter(EventArgs.Empty);
            OnGotFocus(EventArgs.Empty);
            return true;
        }

        public void Select() => Focus();

        /// <summary>Raises Validating and, unless cancelled, Validated. False when cancelled.</summary>
        internal bool RaiseValidation()
        {
            var e = new CancelEventArgs();
            OnValidating(e);
            if (e.Cancel)
                return false;
            OnValidated(EventArgs.Empty);
            return true;
        }

        /// <summary>Moves the focus out of the control, as a user leaving the field does.</summary>
        internal void Blur()
        {
            var session = Application.Current;
            if (session.FocusedControl != this)
                return;
            OnLeave(EventArgs.Empty);
            if (CausesValidation && !RaiseValidation())
                return;
            session.FocusedControl = null;
            OnLostFocus(EventArgs.Empty);
        }

        public bool SelectNextControl(Control ctl, bool forward, bool tabStopOnly, bool nested, bool wrap)
        {
            var list = new List<Control>();
            void Walk(Control c)
            {
                foreach (var child in c.Controls.OrderBy(x => x.TabIndex))
                {
                    if (child.CanSelect && (!tabStopOnly || child.TabStop) && !child.HasChildren)
                        list.Add(child);
                    if (nested && child.HasChildren)
                        Walk(child);
                }
            }
            Walk(this);
            if (list.Count == 0)
                return false;
            int i = ctl == null ? -1 : list.IndexOf(ctl);
            i = forward ? i + 1 : (i < 0 ? list.Count - 1 : i - 1);
            if (i >= list.Count || i < 0)
            {
                if (!wrap)
                    return false;
                i = forward ? 0 : list.Count - 1;
            }
            return list[i].Focus();
        }

        #endregion

        #region Layout

        public void SuspendLayout() => _layoutSuspended++;

        public void ResumeLayout() => ResumeLayout(true);

        public void ResumeLayout(bool performLayout)
        {
            if (_layoutSuspended > 0)
                _layoutSuspended--;
            if (performLayout && _layoutSuspended == 0)
                LayoutChildren();
        }

        public void PerformLayout() => LayoutChildren();

        /// <summary>
        /// Invalidate, both overloads, Refresh and CreateControl do nothing here; in Wisej,
        /// Invalidate and Refresh make the browser redraw the control.
        /// </summary>
        public void Invalidate()
        {
        }

        public void Invalidate(bool invalidateChildren)
        {
        }

        public virtual void Refresh()
        {
        }

        public void CreateControl()
        {
        }

        /// <summary>Runs the delegate in the session's code, here and now.</summary>
        public object Invoke(Delegate method, params object[] args) => method.DynamicInvoke(args);

        public object Invoke(Action method)
        {
            method();
            return null;
        }

        /// <summary>Runs the delegate after the current request's code, as the browser's next round trip.</summary>
        public void BeginInvoke(Delegate method, params object[] args)
        {
            Application.Current.Start(() => method.DynamicInvoke(args));
        }

        public bool InvokeRequired => false;

        /// <summary>Gives docked children their share of the client area, as a browser lays them out.</summary>
        internal virtual void LayoutChildren()
        {
            // Only Dock is applied here, and Anchor is never read. Anchored children keep their
            // bounds when the parent resizes, and flow, flex and table layout panels leave their
            // children where they are. Wisej moves and stretches anchored children and arranges
            // the children of those panels.
            if (_layoutSuspended > 0 || _controls == null || _controls.Count == 0)
                return;
            var r = DisplayRectangle;
            // As in the desktop framework, the last child in the collection docks first.
            foreach (var c in _controls.Reverse().ToArray())
            {
                if (!c._visible)
                    continue;
                switch (c.Dock)
                {
                    case DockStyle.Top:
                        c.Bounds = new Rectangle(r.Left, r.Top, r.Width, c.Height);
                        r = new Rectangle(r.Left, r.Top + c.Height, r.Width, Math.Max(0, r.Height - c.Height));
                        break;
                    case DockStyle.Bottom:
                        c.Bounds = new Rectangle(r.Left, r.Bottom - c.Height, r.Width, c.Height);
                        r = new Rectangle(r.Left, r.Top, r.Width, Math.Max(0, r.Height - c.Height));
                        break;
                    case DockStyle.Left:
                        c.Bounds = new Rectangle(r.Left, r.Top, c.Width, r.Height);
                        r = new Rectangle(r.Left + c.Width, r.Top, Math.Max(0, r.Width - c.Width), r.Height);
                        break;
                    case DockStyle.Right:
                        c.Bounds = new Rectangle(r.Right - c.Width, r.Top, c.Width, r.Height);
                        r = new Rectangle(r.Left, r.Top, Math.Max(0, r.Width - c.Width), r.Height);
                        break;
                }
            }
            foreach (var c in _controls.ToArray())
                if (c._visible && c.Dock == DockStyle.Fill)
                    c.Bounds = r;
        }

        #endregion

        #region ISupportInitialize

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }

        #endregion

        #region Events

        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event MouseEventHandler MouseClick;
        public event MouseEventHandler MouseDoubleClick;
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseUp;
        public event MouseEventHandler MouseMove;
        public event EventHandler MouseEnter;
        public event EventHandler MouseLeave;
        public event EventHandler TextChanged;
        public event EventHandler EnabledChanged;
        public event EventHandler VisibleChanged;
        public event EventHandler FontChanged;
        public event EventHandler LocationChanged;
        public event EventHandler Resize;
        public event EventHandler SizeChanged;
        public event EventHandler ParentChanged;
        public event KeyEventHandler KeyDown;
        public event KeyEventHandler KeyUp;
        public event KeyPressEventHandler KeyPress;
        public event EventHandler GotFocus;
        public event EventHandler LostFocus;
        public event EventHandler Enter;
        public event EventHandler Leave;
        public event CancelEventHandler Validating;
        public event EventHandler Validated;
        public event ControlEventHandler ControlAdded;
        public event ControlEventHandler ControlRemoved;
        public event ResponsiveProfileChangedEventHandler ResponsiveProfileChanged;

        protected virtual void OnClick(EventArgs e) => Click?.Invoke(this, e);
        protected virtual void OnDoubleClick(EventArgs e) => DoubleClick?.Invoke(this, e);
        protected virtual void OnMouseClick(MouseEventArgs e) => MouseClick?.Invoke(this, e);
        protected virtual void OnMouseDoubleClick(MouseEventArgs e) => MouseDoubleClick?.Invoke(this, e);
        protected virtual void OnMouseDown(MouseEventArgs e) => MouseDown?.Invoke(this, e);
        protected virtual void OnMouseUp(MouseEventArgs e) => MouseUp?.Invoke(this, e);
        protected virtual void OnMouseMove(MouseEventArgs e) => MouseMove?.Invoke(this, e);
        protected virtual void OnMouseEnter(EventArgs e) => MouseEnter?.Invoke(this, e);
        protected virtual void OnMouseLeave(EventArgs e) => MouseLeave?.Invoke(this, e);
        protected virtual void OnTextChanged(EventArgs e) => TextChanged?.Invoke(this, e);
        protected virtual void OnEnabledChanged(EventArgs e) => EnabledChanged?.Invoke(this, e);
        protected virtual void OnVisibleChanged(EventArgs e)
        {
            VisibleChanged?.Invoke(this, e);
            Parent?.LayoutChildren();
        }
        protected virtual void OnFontChanged(EventArgs e) => FontChanged?.Invoke(this, e);
        protected virtual void OnLocationChanged(EventArgs e) => LocationChanged?.Invoke(this, e);
        protected virtual void OnResize(EventArgs e) => Resize?.Invoke(this, e);
        protected virtual void OnSizeChanged(EventArgs e) => SizeChanged?.Invoke(this, e);
        protected virtual void OnParentChanged(EventArgs e) => ParentChanged?.Invoke(this, e);
        protected virtual void OnKeyDown(KeyEventArgs e) => KeyDown?.Invoke(this, e);
        protected virtual void OnKeyUp(KeyEventArgs e) => KeyUp?.Invoke(this, e);
        protected virtual void OnKeyPress(KeyPressEventArgs e) => KeyPress?.Invoke(this, e);
        protected virtual void OnGotFocus(EventArgs e) => GotFocus?.Invoke(this, e);
        protected virtual void OnLostFocus(EventArgs e) => LostFocus?.Invoke(this, e);
        protected virtual void OnEnter(EventArgs e) => Enter?.Invoke(this, e);
        protected virtual void OnLeave(EventArgs e) => Leave?.Invoke(this, e);
        protected virtual void OnValidating(CancelEventArgs e) => Validating?.Invoke(this, e);
        protected virtual void OnValidated(EventArgs e) => Validated?.Invoke(this, e);
        protected virtual void OnControlAdded(ControlEventArgs e) => ControlAdded?.Invoke(this, e);
        protected virtual void OnControlRemoved(ControlEventArgs e) => ControlRemoved?.Invoke(this, e);
        protected virtual void OnResponsiveProfileChanged(ResponsiveProfileChangedEventArgs e) => ResponsiveProfileChanged?.Invoke(this, e);

        internal void RaiseControlAdded(Control c)
        {
            OnControlAdded(new ControlEventArgs(c));
            LayoutChildren();
            c.RaiseLoad();
        }

        internal void RaiseControlRemoved(Control c) => OnControlRemoved(new ControlEventArgs(c));

        /// <summary>Raises Click as the user's click does.</summary>
        public void PerformClick()
        {
            if (!CanFocus)
                return;
            OnClick(EventArgs.Empty);
        }

        /// <summary>
        /// A key pressed in the control: KeyDown, KeyPress for a character and KeyUp, each bubbling
        /// up to the parents until one handles it, as in the browser.
        /// </summary>
        internal void RaiseKey(Keys key)
        {
            var down = new KeyEventArgs(key);
            for (var c = this; c != null && !down.Handled; c = c.Parent)
                c.OnKeyDown(down);
            char ch = KeyChar(key);
            if (ch != '\0' && !down.SuppressKeyPress)
            {
                var press = new KeyPressEventArgs(ch);
                for (var c = this; c != null && !press.Handled; c = c.Parent)
                    c.OnKeyPress(press);
            }
            var up = new KeyEventArgs(key);
            for (var c = this; c != null && !up.Handled; c = c.Parent)
                c.OnKeyUp(up);
        }

        /// <summary>
        /// Only Enter, Escape, Backspace, Tab, Space, letters and the top-row digits give a
        /// character here. Shift applies to letters only, so Shift with D1 gives '1' where a US
        /// keyboard in the browser types '!'. Numeric-pad and punctuation keys raise no KeyPress at
        /// all.
        /// </summary>
        private static char KeyChar(Keys key)
        {
            var code = key & Keys.KeyCode;
            if (code == Keys.Enter) return '\r';
            if (code == Keys.Escape) return (char)27;
            if (code == Keys.Back) return '\b';
            if (code == Keys.Tab) return '\t';
            if (code == Keys.Space) return ' ';
            if (code >= Keys.A && code <= Keys.Z)
                return (key & Keys.Shift) == Keys.Shift ? (char)code : char.ToLowerInvariant((char)code);
            if (code >= Keys.D0 && code <= Keys.D9) return (char)code;
            return '\0';
        }

        #endregion

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (_controls != null)
                    foreach (var c in _controls.ToArray())
                        c.Dispose();
                _parent?.Controls.Remove(this);
                var session = Application.Current;
                if (session.FocusedControl == this)
                    session.FocusedControl = null;
            }
            base.Dispose(disposing);
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            if (Text.Length > 0)
                node["text"] = Text;
            if (!Enabled)
                node["enabled"] = false;
        }

        internal override void WebClick(IDictionary<string, string> args)
        {
            if (!Enabled)
                throw new Wisej.Core.RefusedException(Name + " is disabled.");
            Focus();
            OnClick(EventArgs.Empty);
            OnMouseClick(new MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0));
        }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (!Enabled)
                throw new Wisej.Core.RefusedException(Name + " is disabled.");
            Focus();
            Text = value;
            Blur();
        }
    }

    public enum RightToLeft { No, Yes, Inherit }

    /// <summary>
    /// The children of a control. Adding a control takes it from its old parent; adding it to a
    /// shown page raises its Load.
    /// </summary>
    public class ControlCollection : System.Collections.ObjectModel.Collection<Control>
    {
        public ControlCollection(Control owner)
        {
            Owner = owner;
        }

        public Control Owner { get; }

        public virtual Control this[string key]
        {
            get
            {
                int i = IndexOfKey(key);
                return i < 0 ? null : this[i];
            }
        }

        public void AddRange(Control[] controls)
        {
            foreach (var c in controls)
                Add(c);
        }

        public int IndexOfKey(string key)
        {
            if (string.IsNullOrEmpty(key))
                return -1;
            for (int i = 0; i < Count; i++)
                if (string.Equals(this[i].Name, key, StringComparison.OrdinalIgnoreCase))
                    return i;
            return -1;
        }

        public bool ContainsKey(string key) => IndexOfKey(key) >= 0;

        public void RemoveByKey(string key)
        {
            int i = IndexOfKey(key);
            if (i >= 0)
                RemoveAt(i);
        }

        public Control[] Find(string key, bool searchAllChildren)
        {
            var list = new List<Control>();
            void Walk(ControlCollection cc)
            {
                foreach (var c in cc)
                {
                    if (string.Equals(c.Name, key, StringComparison.OrdinalIgnoreCase))
                        list.Add(c);
                    if (searchAllChildren && c.HasChildren)
                        Walk(c.Controls);
                }
            }
            Walk(this);
            return list.ToArray();
        }

        public int GetChildIndex(Control child) => IndexOf(child);

        public void SetChildIndex(Control child, int newIndex)
        {
            int i = IndexOf(child);
            if (i < 0)
                return;
            newIndex = Math.Max(0, Math.Min(Count - 1, newIndex));
            Items.RemoveAt(i);
            Items.Insert(newIndex, child);
            Owner.LayoutChildren();
        }

        public void Clear(bool dispose)
        {
            var all = this.ToArray();
            Clear();
            if (dispose)
                foreach (var c in all)
                    c.Dispose();
        }

        protected override void InsertItem(int index, Control item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            if (item.Parent == Owner)
                return;
            item.Parent?.Controls.Remove(item);
            base.InsertItem(index, item);
            item.SetParentInternal(Owner);
            Owner.RaiseControlAdded(item);
        }

        protected override void RemoveItem(int index)
        {
            var item = this[index];
            base.RemoveItem(index);
            item.SetParentInternal(null);
            Owner.RaiseControlRemoved(item);
            Owner.LayoutChildren();
        }

        protected override void ClearItems()
        {
            var all = this.ToArray();
            base.ClearItems();
            foreach (var c in all)
            {
                c.SetParentInternal(null);
                Owner.RaiseControlRemoved(c);
            }
        }

        protected override void SetItem(int index, Control item)
        {
            RemoveAt(index);
            Insert(index, item);
        }
    }

    /// <summary>Data bindings of a control. Headless, the portal binds nothing through it.</summary>
    public class ControlBindingsCollection : System.Collections.ObjectModel.Collection<object>
    {
    }

    /// <summary>The responsive profiles of a control.</summary>
    public class ResponsiveProfileCollection : System.Collections.ObjectModel.Collection<Wisej.Base.ResponsiveProfile>
    {
    }
}
