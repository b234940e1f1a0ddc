// Stand-in for the Wisej.Web tool bars, menus, upload, PDF viewer, timer, error provider, validation, animation and clipboard.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;

namespace Wisej.Web
{
    public struct Padding : IEquatable<Padding>
    {
        public static readonly Padding Empty = new Padding(0);

        public Padding(int all)
        {
            Left = Top = Right = Bottom = all;
        }

        public Padding(int left, int top, int right, int bottom)
        {
            Left = left;
            Top = top;
            Right = right;
            Bottom = bottom;
        }

        public int Left { get; set; }
        public int Top { get; set; }
        public int Right { get; set; }
        public int Bottom { get; set; }

        public int All
        {
            get => Left == Top && Top == Right && Right == Bottom ? Left : -1;
            set => Left = Top = Right = Bottom = value;
        }

        public int Horizontal => Left + Right;
        public int Vertical => Top + Bottom;
        public Size Size => new Size(Horizontal, Vertical);

        public bool Equals(Padding other) => Left == other.Left && Top == other.Top && Right == other.Right && Bottom == other.Bottom;
        public override bool Equals(object obj) => obj is Padding p && Equals(p);
        public override int GetHashCode() => HashCode.Combine(Left, Top, Right, Bottom);
        public static bool operator ==(Padding a, Padding b) => a.Equals(b);
        public static bool operator !=(Padding a, Padding b) => !a.Equals(b);
        public override string ToString() => $"{{Left={Left},Top={Top},Right={Right},Bottom={Bottom}}}";
    }

    public class ToolBarButtonClickEventArgs : EventArgs
    {
        public ToolBarButtonClickEventArgs(ToolBarButton button)
        {
            Button = button;
        }

        public ToolBarButton Button { get; }
    }

    public delegate void ToolBarButtonClickEventHandler(object sender, ToolBarButtonClickEventArgs e);

    public class ToolBar : Control
    {
        public ToolBar()
        {
            Buttons = new ToolBarButtonCollection(this);
            Dock = DockStyle.Top;
        }

        public ToolBarButtonCollection Buttons { get; }
        public ToolBarTextAlign TextAlign { get; set; }
        public bool ShowToolTips { get; set; } = true;
        public bool AutoSize { get; set; }
        public Size ButtonSize { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public string ImageList { get; set; }

        public event ToolBarButtonClickEventHandler ButtonClick;

        protected virtual void OnButtonClick(ToolBarButtonClickEventArgs e) => ButtonClick?.Invoke(this, e);

        internal void RaiseButtonClick(ToolBarButton button) => OnButtonClick(new ToolBarButtonClickEventArgs(button));

        internal override IEnumerable<Component> DescribedParts() => Buttons;
    }

    public class ToolBarButtonCollection : System.Collections.ObjectModel.Collection<ToolBarButton>
    {
        private readonly ToolBar _owner;

        public ToolBarButtonCollection(ToolBar owner)
        {
            _owner = owner;
        }

        public ToolBarButton this[string key] => this.FirstOrDefault(b => string.Equals(b.Name, key, StringComparison.OrdinalIgnoreCase));

        public ToolBarButton Add(string text)
        {
            var b = new ToolBarButton(text);
            Add(b);
            return b;
        }

        public void AddRange(ToolBarButton[] buttons)
        {
            foreach (var b in buttons)
                Add(b);
        }

        protected override void InsertItem(int index, ToolBarButton item)
        {
            base.InsertItem(index, item);
            item.Parent = _owner;
        }

        protected override void RemoveItem(int index)
        {
            this[index].Parent = null;
            base.RemoveItem(index);
        }
    }

    public class ToolBarButton : Component
    {
        public ToolBarButton()
        {
        }

        public ToolBarButton(string text)
        {
            Text = text;
        }

        public ToolBar Parent { get; internal set; }
        public string Text { get; set; } = "";
        public string ImageSource { get; set; }
        public Image Image { get; set; }
        public string ToolTipText { get; set; }
        public ToolBarButtonSizeMode SizeMode { get; set; }
        public ToolBarButtonStyle Style { get; set; }
        public ContextMenu DropDownMenu { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool Pushed { get; set; }
        public int Width { get; set; }

        public event EventHandler Click;

        protected virtual void OnClick(EventArgs e) => Click?.Invoke(this, e);

        public void PerformClick()
        {
            if (!Enabled)
                return;
            if (Style == ToolBarButtonStyle.ToggleButton)
                Pushed = !Pushed;
            OnClick(EventArgs.Empty);
            Parent?.RaiseButtonClick(this);
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            if (Text.Length > 0)
                node["text"] = Text;
            if (!Enabled)
                node["enabled"] = false;
            if (!Visible)
                node["visible"] = false;
        }

        internal override IEnumerable<Component> DescribedParts() => DropDownMenu?.MenuItems ?? Enumerable.Empty<Component>();

        internal override void WebClick(IDictionary<string, string> args)
        {
            if (!Enabled || !Visible)
                throw new Wisej.Core.RefusedException("The button " + Name + " cannot be clicked.");
            PerformClick();
        }
    }

    public abstract class Menu : Component
    {
        protected Menu()
        {
            MenuItems = new MenuItemCollection(this);
        }

        public MenuItemCollection MenuItems { get; }

        public bool IsParent => MenuItems.Count > 0;
    }

    public class MenuItemCollection : System.Collections.ObjectModel.Collection<MenuItem>
    {
        private readonly Menu _owner;

        public MenuItemCollection(Menu owner)
        {
            _owner = owner;
        }

        public MenuItem this[string key] => this.FirstOrDefault(m => string.Equals(m.Name, key, StringComparison.OrdinalIgnoreCase));

        public MenuItem Add(string text)
        {
            var m = new MenuItem(text);
            Add(m);
            return m;
        }

        public MenuItem Add(string text, EventHandler onClick)
        {
            var m = new MenuItem(text, onClick);
            Add(m);
            return m;
        }

        public void AddRange(MenuItem[] items)
        {
            foreach (var m in items)
                Add(m);
        }

        protected override void InsertItem(int index, MenuItem item)
        {
            base.InsertItem(index, item);
            item.Parent = _owner;
        }
    }

    public class MenuItem : Menu
    {
        public MenuItem()
        {
        }

        public MenuItem(string text)
        {
            Text = text;
        }

        public MenuItem(string text, EventHandler onClick)
            : this(text)
        {
            Click += onClick;
        }

        public Menu Parent { get; internal set; }
        public string Text { get; set; } = "";
        public string IconSource { get; set; }
        public Image Icon { get; set; }
        public int Index { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool Checked { get; set; }
        public bool BarBreak { get; set; }
        public Shortcut Shortcut { get; set; }

        public event EventHandler Click;

        protected virtual void OnClick(EventArgs e) => Click?.Invoke(this, e);

        public void PerformClick()
        {
            if (!Enabled)
                return;
            OnClick(EventArgs.Empty);
            for (Menu m = Parent; m != null; m = (m as MenuItem)?.Parent)
                if (m is ContextMenu cm)
                    cm.RaiseMenuItemClicked(this);
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            if (Text.Length > 0)
                node["text"] = Text;
            if (!Enabled)
                node["enabled"] = false;
        }

        internal override IEnumerable<Component> DescribedParts() => MenuItems;

        internal override void WebClick(IDictionary<string, string> args)
        {
            if (!Enabled || !Visible)
                throw new Wisej.Core.RefusedException("The menu item " + Name + " cannot be clicked.");
            PerformClick();
        }
    }

    public enum Shortcut { None = 0 }

    public class MenuItemEventArgs : EventArgs
    {
        public MenuItemEventArgs(MenuItem item)
        {
            MenuItem = item;
        }

        public MenuItem MenuItem { get; }
    }

    public delegate void MenuItemEventHandler(object sender, MenuItemEventArgs e);

    public class ContextMenu : Menu
    {
        public ContextMenu()
        {
        }

        public ContextMenu(IContainer container)
        {
            container?.Add(this);
        }

        public Control SourceControl { get; private set; }

        public event MenuItemEventHandler MenuItemClicked;
        public event EventHandler Popup;
        public event EventHandler Collapse;

        internal void RaiseMenuItemClicked(MenuItem item) => MenuItemClicked?.Invoke(this, new MenuItemEventArgs(item));

        /// <summary>
        /// Only records the control and raises Popup: the position is ignored, nothing appears and
        /// Collapse is never raised, unlike Wisej, which opens the menu in the browser at that
        /// point.
        /// </summary>
        public void Show(Control control, Point position)
        {
            SourceControl = control;
            Popup?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>
    /// Animations that the browser plays on controls. Headless, nothing moves: running one raises
    /// Start and End at once.
    /// </summary>
    public class Animation : Component
    {
        private readonly Dictionary<Control, Properties> _map = new Dictionary<Control, Properties>();

        public Animation()
        {
        }

        public Animation(IContainer container)
        {
            container?.Add(this);
        }

        public event AnimationEventHandler Start;
        public event AnimationEventHandler End;

        public Properties GetAnimation(Control control)
        {
            if (!_map.TryGetValue(control, out var p))
                _map[control] = p = new Properties(this, control);
            return p;
        }

        public void Run(Control control) => GetAnimation(control).Run();

        internal void Played(Properties p)
        {
            Start?.Invoke(this, new AnimationEventArgs(p.Target, p.Name));
            End?.Invoke(this, new AnimationEventArgs(p.Target, p.Name));
        }

        public class Properties
        {
            private readonly Animation _owner;

            internal Properties(Animation owner, Control target)
            {
                _owner = owner;
                Target = target;
            }

            public Control Target { get; }
            public string Name { get; set; }
            public string Event { get; set; }
            public int Duration { get; set; }
            public int Delay { get; set; }
            public int Repeat { get; set; } = 1;
            public AnimationTiming Timing { get; set; }
            public bool Enabled { get; set; } = true;

            public void Run() => _owner.Played(this);
        }
    }

    public class AnimationEventArgs : EventArgs
    {
        public AnimationEventArgs(Control target, string name)
        {
            Target = target;
            Name = name;
        }

        public Control Target { get; }
        public string Name { get; }
    }

    public delegate void AnimationEventHandler(object sender, AnimationEventArgs e);

    /// <summary>A timer whose Tick runs in the session that started it.</summary>
    public class Timer : Component
    {
        private System.Threading.Timer _timer;
        private WebSession _session;
        private bool _enabled;

        public Timer()
        {
        }

        public Timer(IContainer container)
        {
            container?.Add(this);
        }

        public int Interval { get; set; } = 100;

        public event EventHandler Tick;

        protected virtual void OnTick(EventArgs e) => Tick?.Invoke(this, e);

        public bool Enabled
        {
            get => _enabled;
            set
            {
                if (_enabled == value)
                    return;
                _enabled = value;
                _timer?.Dispose();
                _timer = null;
                if (value)
                {
                    _session = Application.Current;
                    _timer = new System.Threading.Timer(_ =>
                    {
                        var s = _session;
                        if (s != null && _enabled)
                            s.Start(() => OnTick(EventArgs.Empty));
                    }, null, Interval, Interval);
                }
            }
        }

        public void Start() => Enabled = true;

        public void Stop() => Enabled = false;

        protected override void Dispose(bool disposing)
        {
            Enabled = false;
            base.Dispose(disposing);
        }
    }

    /// <summary>Keeps the error text of each control, as the browser shows it beside the field.</summary>
    public class ErrorProvider : Component
    {
        private readonly Dictionary<Control, string> _errors = new Dictionary<Control, string>();

        public ErrorProvider()
        {
        }

        public ErrorProvider(IContainer container)
        {
            container?.Add(this);
        }

        public int BlinkRate { get; set; }
        public ErrorBlinkStyle BlinkStyle { get; set; }
        public string Icon { get; set; }
        public ContainerControl ContainerControl { get; set; }

        public void SetError(Control control, string value)
        {
            if (control == null)
                return;
            if (string.IsNullOrEmpty(value))
                _errors.Remove(control);
            else
                _errors[control] = value;
            control.ErrorText = value ?? "";
        }

        public string GetError(Control control) => control != null && _errors.TryGetValue(control, out var v) ? v : "";

        public void Clear()
        {
            foreach (var c in _errors.Keys.ToList())
                c.ErrorText = "";
            _errors.Clear();
        }
    }

    public partial class Control
    {
        /// <summary>The error an error provider or a validation shows beside the control.</summary>
        internal string ErrorText { get; set; } = "";
    }

    public abstract class ValidationRule
    {
        public string InvalidMessage { get; set; }

        /// <summary>True when the control's value passes the rule.</summary>
        public abstract bool Validate(Control control);
    }

    public class RequiredValidationRule : ValidationRule
    {
        public override bool Validate(Control control)
        {
            switch (control)
            {
                case ListControl l:
                    return l.SelectedIndex >= 0 || !string.IsNullOrEmpty(l.Text);
                case CheckBox c:
                    return c.Checked;
                default:
                    return !string.IsNullOrWhiteSpace(control.Text);
            }
        }
    }

    public class ValidatingEventArgs : CancelEventArgs
    {
        public ValidatingEventArgs(Control control, ValidationRule rule)
        {
            Control = control;
            Rule = rule;
        }

        public Control Control { get; }
        public ValidationRule Rule { get; }
    }

    /// <summary>Checks the rules set for each control when it is validated, and shows the failures.</summary>
    public class Validation : Component
    {
        private readonly Dictionary<Control, ValidationRule[]> _rules = new Dictionary<Control, ValidationRule[]>();

        public Validation()
        {
        }

        public Validation(IContainer container)
        {
            container?.Add(this);
        }

        public ErrorProvider ErrorProvider { get; set; }

        public void SetValidationRules(Control control, params ValidationRule[] rules)
        {
            if (!_rules.ContainsKey(control))
                control.Validating += Control_Validating;
            _rules[control] = rules ?? new ValidationRule[0];
        }

        public ValidationRule[] GetValidationRules(Control control) => _rules.TryGetValue(control, out var r) ? r : new ValidationRule[0];

        private void Control_Validating(object sender, CancelEventArgs e)
        {
            Validate((Control)sender);
        }

        /// <summary>Checks one control; false and its rule's message shown when a rule fails.</summary>
        public bool Validate(Control control)
        {
            foreach (var rule in GetValidationRules(control))
            {
                if (!rule.Validate(control))
                {
                    ErrorProvider?.SetError(control, rule.InvalidMessage);
                    control.ErrorText = rule.InvalidMessage ?? "";
                    return false;
                }
            }
            control.ErrorText = "";
            return true;
        }

        public bool ValidateChildren(Control container)
        {
            bool ok = true;
            foreach (var c in _rules.Keys.Where(k => k == container || container.Contains(k)).ToList())
                ok &= Validate(c);
            return ok;
        }
    }

    public static class Clipboard
    {
        private static string _text = "";

        public static string GetText() => Application.Current.Bag["Wisej.Clipboard"] as string ?? _text;

        public static void SetText(string text) => Application.Current.Bag["Wisej.Clipboard"] = text ?? "";

        public static bool ContainsText() => !string.IsNullOrEmpty(GetText());

        public static void Clear() => SetText("");
    }

    public class ToolTip : Component
    {
        private readonly Dictionary<Control, string> _tips = new Dictionary<Control, string>();

        public ToolTip()
        {
        }

        public ToolTip(IContainer container)
        {
            container?.Add(this);
        }

        public void SetToolTip(Control control, string caption) => _tips[control] = caption;

        public string GetToolTip(Control control) => _tips.TryGetValue(control, out var v) ? v : "";
    }

    public class UploadedEventArgs : EventArgs
    {
        public UploadedEventArgs(Wisej.Core.HttpFileCollection files)
        {
            Files = files;
        }

        public Wisej.Core.HttpFileCollection Files { get; }
    }

    public delegate void UploadedEventHandler(object sender, UploadedEventArgs e);

    /// <summary>A file field; the HTTP interface's upload hands it the posted files.</summary>
    public class Upload : Control
    {
        public string AllowedFileTypes { get; set; }
        public bool AllowMultipleFiles { get; set; }
        public long MaxFileSize { get; set; }
        public string ButtonText { get; set; }
        public bool HideValue { get; set; }
        public string ImageSource { get; set; }

        public event UploadedEventHandler Uploaded;

        protected virtual void OnUploaded(UploadedEventArgs e) => Uploaded?.Invoke(this, e);

        internal void RaiseUploaded(Wisej.Core.HttpFileCollection files) => OnUploaded(new UploadedEventArgs(files));

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            throw new Wisej.Core.RefusedException("An upload field takes a file: use /wisej/upload.");
        }
    }

    /// <summary>Shows a PDF document; headless, the HTTP interface offers it as a download named after the viewer.</summary>
    public class PdfViewer : Control
    {
        private Stream _pdfStream;

        public string PdfSource { get; set; }
        public string ViewerType { get; set; }

        public Stream PdfStream
        {
            get => _pdfStream;
            set
            {
                _pdfStream = value;
                if (value == null)
                    return;
                if (value.CanSeek)
                    value.Position = 0;
                using (var ms = new MemoryStream())
                {
                    value.CopyTo(ms);
                    lock (Application.Current.Downloads)
                        Application.Current.Downloads[DocumentName] = ms.ToArray();
                }
                if (value.CanSeek)
                    value.Position = 0;
            }
        }

        internal string DocumentName => (string.IsNullOrEmpty(Name) ? "pdfViewer" : Name) + ".pdf";

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if (_pdfStream != null)
                node["download"] = DocumentName;
        }
    }

    /// <summary>The editor an attribute names for a property at design time; never used headless.</summary>
    public class UITypeEditor
    {
    }
}

namespace Wisej.Web.Design
{
    /// <summary>Design-time text editor named by the controls' Editor attributes; never used headless.</summary>
    public class MultilineStringEditorWithAllowHtml : Wisej.Web.UITypeEditor
    {
    }
}
