// Stand-in for the Wisej.Web containers: panels, layout panels, user controls, pages, forms and popups.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;

namespace Wisej.Web
{
    public class ScrollableControl : Control
    {
        public virtual bool AutoScroll { get; set; }

        public Point AutoScrollPosition { get; set; }

        public Size AutoScrollMinSize { get; set; }

        public Padding AutoScrollMargin { get; set; }

        public virtual ScrollBars ScrollBars { get; set; }

        /// <summary>
        /// This does nothing here; in Wisej it scrolls the container so that the given control
        /// comes into view.
        /// </summary>
        public void ScrollControlIntoView(Control control)
        {
        }
    }

    public class ContainerControl : ScrollableControl
    {
        public SizeF AutoScaleDimensions { get; set; }

        public AutoScaleMode AutoScaleMode { get; set; }

        public AutoSizeMode AutoSizeMode { get; set; }

        public Control ActiveControl
        {
            get
            {
                var f = Application.Current.FocusedControl;
                return f != null && Contains(f) ? f : null;
            }
            set => value?.Focus();
        }

        public bool Validate()
        {
            var f = ActiveControl;
            return f == null || f.RaiseValidation();
        }

        public bool ValidateChildren()
        {
            bool ok = true;
            void Walk(Control c)
            {
                foreach (var child in c.Controls.ToArray())
                {
                    if (child.CausesValidation && !child.RaiseValidation())
                        ok = false;
                    Walk(child);
                }
            }
            Walk(this);
            return ok;
        }
    }

    /// <summary>A panel, with an optional header that shows its text and its tools.</summary>
    public class Panel : ScrollableControl
    {
        private bool _collapsed;

        public BorderStyle BorderStyle { get; set; }

        public bool ShowHeader { get; set; }

        public bool ShowCloseButton { get; set; }

        public bool ShowCollapseButton { get; set; }

        public int HeaderSize { get; set; } = 28;

        public Color HeaderBackColor { get; set; }

        public Color HeaderForeColor { get; set; }

        public HeaderPosition HeaderPosition { get; set; }

        public HorizontalAlignment HeaderAlignment { get; set; }

        public string ImageSource { get; set; }

        public bool Collapsible { get; set; }

        public AutoSizeMode AutoSizeMode { get; set; }

        public bool Collapsed
        {
            get => _collapsed;
            set
            {
                if (_collapsed == value)
                    return;
                _collapsed = value;
                if (value)
                    OnPanelCollapsed(EventArgs.Empty);
                else
                    OnPanelExpanded(EventArgs.Empty);
            }
        }

        public event EventHandler PanelCollapsed;
        public event EventHandler PanelExpanded;
        public event EventHandler PanelClosed;
        public event CancelEventHandler PanelClosing;

        protected virtual void OnPanelCollapsed(EventArgs e) => PanelCollapsed?.Invoke(this, e);
        protected virtual void OnPanelExpanded(EventArgs e) => PanelExpanded?.Invoke(this, e);
        protected virtual void OnPanelClosed(EventArgs e) => PanelClosed?.Invoke(this, e);
        protected virtual void OnPanelClosing(CancelEventArgs e) => PanelClosing?.Invoke(this, e);

        /// <summary>The header's close button: the panel goes away unless a handler cancels.</summary>
        public void Close()
        {
            var e = new CancelEventArgs();
            OnPanelClosing(e);
            if (e.Cancel)
                return;
            Visible = false;
            OnPanelClosed(EventArgs.Empty);
        }
    }

    public enum HeaderPosition { Top, Left, Right, Bottom }

    /// <summary>Lays its children in a row that wraps; break and fill weight are kept per child.</summary>
    public class FlowLayoutPanel : Panel
    {
        private readonly Dictionary<Control, bool> _breaks = new Dictionary<Control, bool>();
        private readonly Dictionary<Control, int> _weights = new Dictionary<Control, int>();

        public FlowDirection FlowDirection { get; set; }

        public bool WrapContents { get; set; } = true;

        public int Spacing { get; set; }

        public void SetFlowBreak(Control control, bool value) => _breaks[control] = value;

        public bool GetFlowBreak(Control control) => _breaks.TryGetValue(control, out var v) && v;

        public void SetFillWeight(Control control, int value) => _weights[control] = value;

        public int GetFillWeight(Control control) => _weights.TryGetValue(control, out var v) ? v : 0;
    }

    /// <summary>Lays its children on a line or a wrapping row.</summary>
    public class FlexLayoutPanel : Panel
    {
        private readonly Dictionary<Control, int> _weights = new Dictionary<Control, int>();
        private readonly Dictionary<Control, bool> _breaks = new Dictionary<Control, bool>();

        public FlexLayoutStyle LayoutStyle { get; set; }

        public int Spacing { get; set; }

        public HorizontalAlignment HorizontalAlign { get; set; }

        public VerticalAlignment VerticalAlign { get; set; }

        public void SetFillWeight(Control control, int value) => _weights[control] = value;

        public int GetFillWeight(Control control) => _weights.TryGetValue(control, out var v) ? v : 0;

        public void SetFlowBreak(Control control, bool value) => _breaks[control] = value;

        public bool GetFlowBreak(Control control) => _breaks.TryGetValue(control, out var v) && v;

        /// <summary>
        /// The alignment is dropped here, and SetAlignX drops its value too; in Wisej the value is
        /// kept for that child and the layout aligns the child by it.
        /// </summary>
        public void SetAlignY(Control control, VerticalAlignment value)
        {
        }

        public void SetAlignX(Control control, HorizontalAlignment value)
        {
        }
    }

    public class TableLayoutStyle
    {
        public TableLayoutStyle()
        {
        }

        public TableLayoutStyle(SizeType sizeType)
        {
            SizeType = sizeType;
        }

        public SizeType SizeType { get; set; } = SizeType.AutoSize;
    }

    public class ColumnStyle : TableLayoutStyle
    {
        public ColumnStyle()
        {
        }

        public ColumnStyle(SizeType sizeType)
            : base(sizeType)
        {
        }

        public ColumnStyle(SizeType sizeType, float width)
            : base(sizeType)
        {
            Width = width;
        }

        public float Width { get; set; }
    }

    public class RowStyle : TableLayoutStyle
    {
        public RowStyle()
        {
        }

        public RowStyle(SizeType sizeType)
            : base(sizeType)
        {
        }

        public RowStyle(SizeType sizeType, float height)
            : base(sizeType)
        {
            Height = height;
        }

        public float Height { get; set; }
    }

    public class TableLayoutColumnStyleCollection : System.Collections.ObjectModel.Collection<ColumnStyle>
    {
    }

    public class TableLayoutRowStyleCollection : System.Collections.ObjectModel.Collection<RowStyle>
    {
    }

    public class TableLayoutControlCollection : ControlCollection
    {
        public TableLayoutControlCollection(TableLayoutPanel owner)
            : base(owner)
        {
        }

        public void Add(Control control, int column, int row)
        {
            var owner = (TableLayoutPanel)Owner;
            owner.SetColumn(control, column);
            owner.SetRow(control, row);
            Add(control);
        }
    }

    /// <summary>Lays its children in cells; column, row and spans are kept per child.</summary>
    public class TableLayoutPanel : Panel
    {
        private readonly Dictionary<Control, int[]> _cells = new Dictionary<Control, int[]>();

        public new TableLayoutControlCollection Controls => (TableLayoutControlCollection)base.Controls;

        protected override ControlCollection CreateControlsInstance() => new TableLayoutControlCollection(this);

        public int ColumnCount { get; set; }

        public int RowCount { get; set; }

        public TableLayoutColumnStyleCollection ColumnStyles { get; } = new TableLayoutColumnStyleCollection();

        public TableLayoutRowStyleCollection RowStyles { get; } = new TableLayoutRowStyleCollection();

        public TableLayoutPanelCellBorderStyle CellBorderStyle { get; set; }

        private int[] Cell(Control c)
        {
            if (!_cells.TryGetValue(c, out var v))
                _cells[c] = v = new[] { -1, -1, 1, 1 };
            return v;
        }

        public void SetColumn(Control control, int column) => Cell(control)[0] = column;

        public void SetRow(Control control, int row) => Cell(control)[1] = row;

        public void SetColumnSpan(Control control, int value) => Cell(control)[2] = value;

        public void SetRowSpan(Control control, int value) => Cell(control)[3] = value;

        public int GetColumn(Control control) => Cell(control)[0];

        public int GetRow(Control control) => Cell(control)[1];

        public int GetColumnSpan(Control control) => Cell(control)[2];

        public int GetRowSpan(Control control) => Cell(control)[3];

        public Control GetControlFromPosition(int column, int row) =>
            _cells.Where(kv => kv.Value[0] == column && kv.Value[1] == row).Select(kv => kv.Key).FirstOrDefault(c => c.Parent == this);

        public void SetCellPosition(Control control, TableLayoutPanelCellPosition position)
        {
            SetColumn(control, position.Column);
            SetRow(control, position.Row);
        }
    }

    public struct TableLayoutPanelCellPosition
    {
        public TableLayoutPanelCellPosition(int column, int row)
        {
            Column = column;
            Row = row;
        }

        public int Column { get; set; }
        public int Row { get; set; }
    }

    public enum TableLayoutPanelCellBorderStyle { None, Single, Inset, InsetDouble, Outset, OutsetDouble, OutsetPartial }

    public class GroupBox : ContainerControl
    {
        public bool ShowCheckBox { get; set; }

        public bool Checked { get; set; }

        public bool Collapsed { get; set; }
    }

    /// <summary>A control made of other controls. Load comes when it first joins a shown page or form.</summary>
    public class UserControl : ContainerControl
    {
        public event EventHandler Load;

        public BorderStyle BorderStyle { get; set; }

        protected virtual void OnLoad(EventArgs e) => Load?.Invoke(this, e);

        internal override void OnLoadInternal() => OnLoad(EventArgs.Empty);

        /// <summary>
        /// Shows the control in a modal window with the title; when the window closes, the callback
        /// gets the window and its result. The calling code goes on at once.
        /// </summary>
        public void ShowDialog(string title, string imageSource, bool resizable, Action<object, DialogResult> onClose)
        {
            var host = new Form
            {
                Text = title ?? "",
                Size = Size,
                StartPosition = FormStartPosition.CenterScreen,
            };
            Dock = DockStyle.Fill;
            host.Controls.Add(this);
            host.FormClosed += (s, e) =>
            {
                host.Controls.Remove(this);
                onClose?.Invoke(host, host.DialogResult);
            };
            host.ShowModeless(true);
        }
    }

    /// <summary>
    /// A control shown over the page next to another control, until it is closed or, with
    /// AutoHide, until the user clicks elsewhere.
    /// </summary>
    public class UserPopup : UserControl
    {
        private bool _shown;

        public bool AutoHide { get; set; }

        public Control Opener { get; private set; }

        public Placement Alignment { get; set; }

        public Point Offset { get; set; }

        public event EventHandler Closed;

        internal override bool IsLive => _shown;

        protected virtual void OnClosed(EventArgs e) => Closed?.Invoke(this, e);

        /// <summary>
        /// Alignment and Offset are never read here, and Location stays as it was; in Wisej the
        /// popup is placed next to the opener according to them.
        /// </summary>
        public void ShowPopup(Control opener = null)
        {
            var session = Application.Current;
            Opener = opener;
            _shown = true;
            if (!session.Popups.Contains(this))
                session.Popups.Add(this);
            RaiseLoad();
        }

        public void ShowPopup(int x, int y)
        {
            Location = new Point(x, y);
            ShowPopup((Control)null);
        }

        public void Close()
        {
            if (!_shown)
                return;
            _shown = false;
            Application.Current.Popups.Remove(this);
            OnClosed(EventArgs.Empty);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                Close();
            base.Dispose(disposing);
        }
    }

    public enum Placement { BottomLeft, BottomRight, TopLeft, TopRight, LeftTop, LeftBottom, RightTop, RightBottom, BottomCenter, TopCenter }

    /// <summary>
    /// A page fills the browser. It is shown by making it the application's main page; it stays
    /// among the open pages until disposed.
    /// </summary>
    public class Page : ContainerControl
    {
        private bool _shown;

        public Page()
        {
            var session = Application.Current;
            lock (session.Pages)
                if (!session.Pages.Contains(this))
                    session.Pages.Add(this);
        }

        public event EventHandler Load;
        public event EventHandler Activated;
        public event EventHandler Deactivate;

        public BorderStyle BorderStyle { get; set; }

        public bool IsShown => _shown;

        internal override bool IsLive => _shown;

        protected virtual void OnLoad(EventArgs e) => Load?.Invoke(this, e);
        protected virtual void OnActivated(EventArgs e) => Activated?.Invoke(this, e);
        protected virtual void OnDeactivate(EventArgs e) => Deactivate?.Invoke(this, e);

        internal override void OnLoadInternal() => OnLoad(EventArgs.Empty);

        internal void SetShown(bool shown)
        {
            if (_shown == shown)
                return;
            _shown = shown;
            if (shown)
            {
                RaiseLoad();
                OnActivated(EventArgs.Empty);
            }
            else
            {
                OnDeactivate(EventArgs.Empty);
            }
        }

        public void Close()
        {
            if (Application.MainPage == this)
                Application.MainPage = null;
            Dispose();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                var session = Application.Current;
                lock (session.Pages)
                    session.Pages.Remove(this);
                if (session.MainPage == this)
                    session.MainPage = null;
            }
            base.Dispose(disposing);
        }
    }

    /// <summary>
    /// A window over the page. ShowDialog parks the calling code until the form closes, as the
    /// HTTP interface's clicks close it.
    /// </summary>
    public class Form : ContainerControl
    {
        private bool _shown;
        private DialogResult _dialogResult;

        protected override Size DefaultSize => new Size(300, 300);

        public event EventHandler Load;
        public event EventHandler Shown;
        public event EventHandler Activated;
        public event EventHandler Deactivate;
        public event FormClosingEventHandler FormClosing;
        public event FormClosedEventHandler FormClosed;

        public bool Modal { get; private set; }

        public bool IsShown => _shown;

        internal override bool IsLive => _shown;

        public FormStartPosition StartPosition { get; set; }

        public FormBorderStyle FormBorderStyle { get; set; } = FormBorderStyle.Sizable;

        public FormWindowState WindowState { get; set; }

        public bool ControlBox { get; set; } = true;

        public bool MaximizeBox { get; set; } = true;

        public bool MinimizeBox { get; set; } = true;

        public bool CloseBox { get; set; } = true;

        public bool ShowInTaskbar { get; set; } = true;

        public bool TopMost { get; set; }

        /// <summary>
        /// This value is only stored here. RaiseKey in Control sends key events from the focused
        /// control up through its parents, so a form with KeyPreview set still gets them last; in
        /// Wisej such a form gets them before the focused control does.
        /// </summary>
        public bool KeyPreview { get; set; }

        public bool ShowModalMask { get; set; } = true;

        public bool Resizable { get; set; } = true;

        public string ImageSource { get; set; }

        public Icon Icon { get; set; }

        public Button AcceptButton { get; set; }

        public Button CancelButton { get; set; }

        public Form Owner { get; set; }

        /// <summary>Setting a result on a modal form closes it, as in the desktop framework.</summary>
        public DialogResult DialogResult
        {
            get => _dialogResult;
            set
            {
                _dialogResult = value;
                if (Modal && _shown && value != DialogResult.None)
                    Close();
            }
        }

        protected virtual void OnLoad(EventArgs e) => Load?.Invoke(this, e);
        protected virtual void OnShown(EventArgs e) => Shown?.Invoke(this, e);
        protected virtual void OnActivated(EventArgs e) => Activated?.Invoke(this, e);
        protected virtual void OnDeactivate(EventArgs e) => Deactivate?.Invoke(this, e);
        protected virtual void OnFormClosing(FormClosingEventArgs e) => FormClosing?.Invoke(this, e);
        protected virtual void OnFormClosed(FormClosedEventArgs e) => FormClosed?.Invoke(this, e);

        internal override void OnLoadInternal() => OnLoad(EventArgs.Empty);

        public new void Show()
        {
            ShowModeless(false);
        }

        /// <summary>
        /// The owner argument is ignored here, so Owner keeps its old value; in Wisej showing a
        /// form with an owner makes that control its owner.
        /// </summary>
        public void Show(Control owner) => Show();

        internal void ShowModeless(bool modal)
        {
            if (_shown)
                return;
            var session = Application.Current;
            Modal = modal;
            base.Visible = true;
            _shown = true;
            lock (session.Forms)
                session.Forms.Add(this);
            RaiseLoad();
            OnShown(EventArgs.Empty);
            OnActivated(EventArgs.Empty);
        }

        /// <summary>Shows the form and waits until it is closed; returns its result.</summary>
        public DialogResult ShowDialog()
        {
            _dialogResult = DialogResult.None;
            ShowModeless(true);
            var session = Application.Current;
            if (!_shown)
                return _dialogResult;
            if (session.DoModal(this) == DialogResult.None && _shown)
            {
                // Nobody can answer (no browser drives the session): the form closes as cancelled.
                _dialogResult = DialogResult.Cancel;
                CloseCore(CloseReason.None);
            }
            return _dialogResult;
        }

        /// <summary>
        /// The owner argument is ignored here, as in Show(Control); in Wisej the dialog gets it as
        /// its owner.
        /// </summary>
        public DialogResult ShowDialog(Control owner) => ShowDialog();

        /// <summary>Shows the form modally without waiting; the callback runs when it closes.</summary>
        public void ShowDialog(Action<object, DialogResult> onClose)
        {
            FormClosed += (s, e) => onClose?.Invoke(this, DialogResult);
            ShowModeless(true);
        }

        public void Close()
        {
            CloseCore(CloseReason.UserClosing);
        }

        private void CloseCore(CloseReason reason)
        {
            if (!_shown)
                return;
            var closing = new FormClosingEventArgs(reason, false);
            OnFormClosing(closing);
            if (closing.Cancel)
            {
                if (Modal)
                    _dialogResult = DialogResult.None;
                return;
            }
            var session = Application.Current;
            _shown = false;
            lock (session.Forms)
                session.Forms.Remove(this);
            if (Modal && _dialogResult == DialogResult.None)
                _dialogResult = DialogResult.Cancel;
            OnDeactivate(EventArgs.Empty);
            OnFormClosed(new FormClosedEventArgs(reason));
            if (session.IsModal(this))
                session.EndModal(this, _dialogResult);
            else if (!Modal)
                Dispose();
        }

        /// <summary>
        /// This only raises Activated here; in Wisej activating a form also brings it to the front
        /// and gives it the focus.
        /// </summary>
        public void Activate()
        {
            OnActivated(EventArgs.Empty);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && _shown)
            {
                var session = Application.Current;
                _shown = false;
                lock (session.Forms)
                    session.Forms.Remove(this);
            }
            base.Dispose(disposing);
        }
    }
}
