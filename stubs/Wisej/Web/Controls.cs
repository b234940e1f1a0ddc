// Stand-in for the Wisej.Web field controls: labels, buttons, text boxes, combo boxes, check boxes, date pickers, pictures.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;

namespace Wisej.Web
{
    /// <summary>The label a field control shows beside or above its box.</summary>
    public class ControlLabel
    {
        public string Text { get; set; } = "";
        public Font Font { get; set; }
        public Color ForeColor { get; set; }
        public LabelPosition Position { get; set; }
        public ContentAlignment TextAlign { get; set; } = ContentAlignment.TopLeft;
        public int MinSize { get; set; }
        public int MaxSize { get; set; }
        public int Size { get; set; }
        public SizeType SizeType { get; set; }
        public Padding Padding { get; set; }
        public bool AutoEllipsis { get; set; }
        public bool AllowHtml { get; set; }
    }

    public partial class Control
    {
        private ControlLabel _label;

        /// <summary>The label of a field control.</summary>
        public ControlLabel Label => _label ?? (_label = new ControlLabel());

        public string LabelText
        {
            get => Label.Text;
            set => Label.Text = value ?? "";
        }
    }

    public class Label : Control
    {
        public ContentAlignment TextAlign { get; set; } = ContentAlignment.TopLeft;
        public bool AllowHtml { get; set; }
        public bool AutoEllipsis { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public Image Image { get; set; }
        public string ImageSource { get; set; }
        public ContentAlignment ImageAlign { get; set; }
        public bool UseMnemonic { get; set; }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            throw new Wisej.Core.RefusedException("A label takes no value.");
        }
    }

    public class LinkLabel : Label
    {
        public event EventHandler LinkClicked;

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            LinkClicked?.Invoke(this, e);
        }
    }

    public abstract class ButtonBase : Control
    {
        public Image Image { get; set; }
        public string ImageSource { get; set; }
        public ContentAlignment ImageAlign { get; set; } = ContentAlignment.MiddleCenter;
        public ContentAlignment TextAlign { get; set; } = ContentAlignment.MiddleCenter;
        public TextImageRelation TextImageRelation { get; set; }
        public bool AllowHtml { get; set; }
        public Display Display { get; set; }
        public string IconSource { get; set; }
        public bool AutoEllipsis { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public AutoSizeMode AutoSizeMode { get; set; }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            throw new Wisej.Core.RefusedException("A button takes no value: click it.");
        }
    }

    public enum TextImageRelation { Overlay, ImageAboveText, TextAboveImage, ImageBeforeText, TextBeforeImage }

    public enum Display { Both, Icon, Text }

    public class Button : ButtonBase
    {
        /// <summary>Clicking the button gives its form this result, which closes a modal form.</summary>
        public DialogResult DialogResult { get; set; }

        protected override void OnClick(EventArgs e)
        {
            if (DialogResult != DialogResult.None)
            {
                var form = FindForm();
                if (form != null)
                    form.DialogResult = DialogResult;
            }
            base.OnClick(e);
        }
    }

    public class CheckBox : ButtonBase
    {
        private CheckState _state;

        public bool Checked
        {
            get => _state != CheckState.Unchecked;
            set => CheckState = value ? CheckState.Checked : CheckState.Unchecked;
        }

        public CheckState CheckState
        {
            get => _state;
            set
            {
                if (_state == value)
                    return;
                bool wasChecked = Checked;
                _state = value;
                if (wasChecked != Checked)
                    OnCheckedChanged(EventArgs.Empty);
                OnCheckStateChanged(EventArgs.Empty);
            }
        }

        public bool ThreeState { get; set; }
        public bool AutoCheck { get; set; } = true;
        public bool ReadOnly { get; set; }
        public Appearance Appearance { get; set; }
        public ContentAlignment CheckAlign { get; set; } = ContentAlignment.MiddleLeft;

        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;

        protected virtual void OnCheckedChanged(EventArgs e) => CheckedChanged?.Invoke(this, e);
        protected virtual void OnCheckStateChanged(EventArgs e) => CheckStateChanged?.Invoke(this, e);

        protected override void OnClick(EventArgs e)
        {
            if (AutoCheck && !ReadOnly)
            {
                if (ThreeState)
                    CheckState = _state == CheckState.Unchecked ? CheckState.Checked : _state == CheckState.Checked ? CheckState.Indeterminate : CheckState.Unchecked;
                else
                    Checked = !Checked;
            }
            base.OnClick(e);
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            node["checked"] = ThreeState ? (object)CheckState.ToString() : Checked;
        }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (!Enabled || ReadOnly)
                throw new Wisej.Core.RefusedException(Name + " cannot be changed.");
            Focus();
            if (ThreeState && Enum.TryParse<CheckState>(value, true, out var state))
                CheckState = state;
            else
                Checked = ParseBool(value);
            Blur();
        }

        internal static bool ParseBool(string value)
        {
            value = (value ?? "").Trim().ToLowerInvariant();
            return value == "true" || value == "1" || value == "yes" || value == "si" || value == "on" || value == "checked";
        }
    }

    /// <summary>A radio button; checking one unchecks the others of the same parent.</summary>
    public class RadioButton : ButtonBase
    {
        private bool _checked;

        public bool Checked
        {
            get => _checked;
            set
            {
                if (_checked == value)
                    return;
                _checked = value;
                if (value && Parent != null)
                {
                    foreach (var other in Parent.Controls.OfType<RadioButton>().Where(r => r != this && r._checked).ToList())
                        other.Checked = false;
                }
                OnCheckedChanged(EventArgs.Empty);
            }
        }

        public bool AutoCheck { get; set; } = true;
        public bool ReadOnly { get; set; }
        public Appearance Appearance { get; set; }
        public ContentAlignment CheckAlign { get; set; } = ContentAlignment.MiddleLeft;

        public event EventHandler CheckedChanged;

        protected virtual void OnCheckedChanged(EventArgs e) => CheckedChanged?.Invoke(this, e);

        protected override void OnClick(EventArgs e)
        {
            if (AutoCheck && !ReadOnly)
                Checked = true;
            base.OnClick(e);
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            node["checked"] = Checked;
        }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (!Enabled || ReadOnly)
                throw new Wisej.Core.RefusedException(Name + " cannot be changed.");
            Focus();
            Checked = CheckBox.ParseBool(value);
            Blur();
        }
    }

    /// <summary>The input type of a text box (text, password, number...) and its limits.</summary>
    public class TextBoxInputType
    {
        public TextBoxType Type { get; set; }
        public string Min { get; set; }
        public string Max { get; set; }
        public string Step { get; set; }
        public string Pattern { get; set; }
        public string Mode { get; set; }
    }

    public abstract class TextBoxBase : Control
    {
        private int _maxLength = 32767;

        public bool ReadOnly { get; set; }
        public bool Multiline { get; set; }
        public bool WordWrap { get; set; } = true;
        public bool AcceptsReturn { get; set; }
        public bool AcceptsTab { get; set; }
        public BorderStyle BorderStyle { get; set; } = BorderStyle.Solid;
        public string Watermark { get; set; }
        public bool SelectOnEnter { get; set; }
        public bool Spellcheck { get; set; }
        public string[] AutoComplete { get; set; }
        public bool HideSelection { get; set; }
        public int SelectionStart { get; set; }
        public int SelectionLength { get; set; }
        public string SelectedText { get; set; }
        public string[] Lines
        {
            get => Text.Split('\n').Select(l => l.TrimEnd('\r')).ToArray();
            set => Text = string.Join(Environment.NewLine, value ?? new string[0]);
        }

        public int MaxLength
        {
            get => _maxLength;
            set => _maxLength = value;
        }

        public int TextLength => Text.Length;

        public void Select(int start, int length)
        {
            // A negative start or length is clamped to zero here, where WinForms throws
            // ArgumentOutOfRangeException for a negative start. This method also moves focus to
            // the box, which WinForms' Select does not.
            SelectionStart = Math.Max(0, Math.Min(start, Text.Length));
            SelectionLength = Math.Max(0, Math.Min(length, Text.Length - SelectionStart));
            Focus();
        }

        public void SelectAll()
        {
            SelectionStart = 0;
            SelectionLength = Text.Length;
        }

        public void Clear() => Text = "";

        public void AppendText(string text) => Text += text;

        /// <summary>
        /// The empty body does nothing, unlike WinForms, which scrolls the box so that the caret is
        /// in view.
        /// </summary>
        public void ScrollToCaret()
        {
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if (LabelText.Length > 0)
                node["label"] = LabelText;
            if (ReadOnly)
                node["readOnly"] = true;
        }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (!Enabled || ReadOnly)
                throw new Wisej.Core.RefusedException(Name + " cannot be changed.");
            Focus();
            Text = _maxLength > 0 && value != null && value.Length > _maxLength ? value.Substring(0, _maxLength) : value;
            Blur();
        }
    }

    public class TextBox : TextBoxBase
    {
        private char _passwordChar;

        public TextBoxInputType InputType { get; } = new TextBoxInputType();

        public char PasswordChar
        {
            get => _passwordChar;
            set => _passwordChar = value;
        }

        public bool UseSystemPasswordChar { get; set; }
        public ScrollBars ScrollBars { get; set; }
        public HorizontalAlignment TextAlign { get; set; }
        public CharacterCasing CharacterCasing { get; set; }
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public AutoCompleteSource AutoCompleteSource { get; set; }
        public AutoCompleteStringCollection AutoCompleteCustomSource { get; set; } = new AutoCompleteStringCollection();

        public override string Text
        {
            get => base.Text;
            set
            {
                if (CharacterCasing == CharacterCasing.Upper)
                    value = value?.ToUpper();
                else if (CharacterCasing == CharacterCasing.Lower)
                    value = value?.ToLower();
                base.Text = value;
            }
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if ((_passwordChar != '\0' || UseSystemPasswordChar || InputType.Type == TextBoxType.Password) && node.ContainsKey("text"))
                node["text"] = new string('*', Text.Length);
        }
    }

    public enum AutoCompleteSource { None, CustomSource, ListItems }

    public class AutoCompleteStringCollection : List<string>
    {
        public void AddRange(string[] items) => base.AddRange(items);
    }

    public class MaskedTextBox : TextBox
    {
        public string Mask { get; set; }
    }

    /// <summary>A list of items shown by a combo or list box, bound to a data source or filled by hand.</summary>
    public abstract class ListControl : Control
    {
        private object _dataSource;
        private string _displayMember = "";
        private string _valueMember = "";
        private int _selectedIndex = -1;
        private bool _filling;

        protected ListControl()
        {
            Items = new ObjectCollection(this);
        }

        public ObjectCollection Items { get; }

        public object DataSource
        {
            get => _dataSource;
            set
            {
                // Any IEnumerable is accepted, including a DataSet, whose first table is used.
                // WinForms accepts only an IList or an IListSource and throws ArgumentException
                // for anything else.
                _dataSource = value;
                Refill();
                OnDataSourceChanged(EventArgs.Empty);
            }
        }

        public string DisplayMember
        {
            get => _displayMember;
            set
            {
                _displayMember = value ?? "";
                if (_dataSource != null)
                    Refill();
            }
        }

        public string ValueMember
        {
            get => _valueMember;
            set
            {
                _valueMember = value ?? "";
                if (_dataSource != null)
                    Refill();
            }
        }

        public bool FormattingEnabled { get; set; }
        public string FormatString { get; set; }
        /// <summary>
        /// The Sorted flag is stored but never read here, so items keep their insertion order.
        /// WinForms sorts the items of a list or combo box when Sorted is true.
        /// </summary>
        public bool Sorted { get; set; }
        public bool ReadOnly { get; set; }

        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        public event EventHandler SelectedItemChanged;
        public event EventHandler DataSourceChanged;

        protected virtual void OnSelectedIndexChanged(EventArgs e) => SelectedIndexChanged?.Invoke(this, e);
        protected virtual void OnSelectedValueChanged(EventArgs e) => SelectedValueChanged?.Invoke(this, e);
        protected virtual void OnSelectedItemChanged(EventArgs e) => SelectedItemChanged?.Invoke(this, e);
        protected virtual void OnDataSourceChanged(EventArgs e) => DataSourceChanged?.Invoke(this, e);

        private void Refill()
        {
            _filling = true;
            try
            {
                Items.ClearInternal();
                foreach (var item in Enumerate(_dataSource))
                    Items.AddInternal(item);
            }
            finally
            {
                _filling = false;
            }
            SetSelectedIndex(Items.Count > 0 ? 0 : -1, true);
        }

        private static IEnumerable<object> Enumerate(object source)
        {
            if (source == null)
                yield break;
            if (source is DataSet ds && ds.Tables.Count > 0)
                source = ds.Tables[0];
            if (source is DataTable dt)
                source = dt.DefaultView;
            if (source is IListSource ls)
                source = ls.GetList();
            if (source is IEnumerable en)
                foreach (var o in en)
                    yield return o;
        }

        public virtual int SelectedIndex
        {
            get => _selectedIndex < Items.Count ? _selectedIndex : -1;
            set => SetSelectedIndex(value, false);
        }

        internal void SetSelectedIndex(int value, bool force)
        {
            if (value < -1 || value >= Items.Count)
                throw new ArgumentOutOfRangeException(nameof(SelectedIndex));
            if (_selectedIndex == value && !force)
                return;
            _selectedIndex = value;
            OnSelectionSet();
            OnSelectedIndexChanged(EventArgs.Empty);
            OnSelectedValueChanged(EventArgs.Empty);
            OnSelectedItemChanged(EventArgs.Empty);
        }

        /// <summary>Called when the selection changed, before the events; a combo box shows the item's text.</summary>
        internal virtual void OnSelectionSet()
        {
        }

        public object SelectedItem
        {
            get => SelectedIndex >= 0 ? Items[SelectedIndex] : null;
            set
            {
                int i = value == null ? -1 : Items.IndexOf(value);
                if (i < 0 && value != null)
                {
                    // Items compare by value: 2024 finds the item 2024 whatever its boxed type.
                    for (int k = 0; k < Items.Count; k++)
                        if (Equals(Convert.ToString(Items[k], CultureInfo.InvariantCulture), Convert.ToString(value, CultureInfo.InvariantCulture)))
                        {
                            i = k;
                            break;
                        }
                }
                SelectedIndex = i;
            }
        }

        public object SelectedValue
        {
            get => SelectedIndex >= 0 ? GetItemValue(Items[SelectedIndex]) : null;
            set
            {
                // When ValueMember is empty, GetItemValue returns the item itself, so each item is
                // matched by its invariant string. WinForms instead throws
                // InvalidOperationException when SelectedValue is set on a list control with an
                // empty ValueMember.
                for (int i = 0; i < Items.Count; i++)
                {
                    if (Equals(Convert.ToString(GetItemValue(Items[i]), CultureInfo.InvariantCulture), Convert.ToString(value, CultureInfo.InvariantCulture)))
                    {
                        SelectedIndex = i;
                        return;
                    }
                }
                SelectedIndex = -1;
            }
        }

        public object GetItemValue(object item) => Member(item, _valueMember) ?? item;

        public string GetItemText(object item)
        {
            var v = Member(item, _displayMember) ?? item;
            if (v == null || v is DBNull)
                return "";
            // FormatString is applied whenever it is set, even if FormattingEnabled is false.
            // WinForms formats item text only when FormattingEnabled is true.
            if (!string.IsNullOrEmpty(FormatString) && v is IFormattable f)
                return f.ToString(FormatString, CultureInfo.CurrentCulture);
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }

        internal static object Member(object item, string member)
        {
            if (item == null || string.IsNullOrEmpty(member))
                return null;
            if (item is DataRowView drv)
                return drv.Row.Table.Columns.Contains(member) ? drv[member] : null;
            if (item is DataRow dr)
                return dr.Table.Columns.Contains(member) ? dr[member] : null;
            if (item is ICustomTypeDescriptor || item is IDictionary)
            {
                if (item is IDictionary d)
                    return d[member];
            }
            var p = item.GetType().GetProperty(member);
            if (p != null)
                return p.GetValue(item);
            var f = item.GetType().GetField(member);
            return f?.GetValue(item);
        }

        internal void ItemsChanged()
        {
            if (_filling)
                return;
            if (_selectedIndex >= Items.Count)
                _selectedIndex = -1;
        }

        public int FindString(string s)
        {
            for (int i = 0; i < Items.Count; i++)
                if (GetItemText(Items[i]).StartsWith(s ?? "", StringComparison.CurrentCultureIgnoreCase))
                    return i;
            return -1;
        }

        public int FindStringExact(string s)
        {
            for (int i = 0; i < Items.Count; i++)
                if (string.Equals(GetItemText(Items[i]), s, StringComparison.CurrentCultureIgnoreCase))
                    return i;
            return -1;
        }

        /// <summary>
        /// BeginUpdate and EndUpdate have empty bodies here and suspend nothing. In WinForms they
        /// stop the control from repainting while many items are added.
        /// </summary>
        public void BeginUpdate()
        {
        }

        public void EndUpdate()
        {
        }

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if (LabelText.Length > 0)
                node["label"] = LabelText;
            node["items"] = Items.Cast<object>().Select(GetItemText).ToArray();
            node["selectedIndex"] = SelectedIndex;
            if (ReadOnly)
                node["readOnly"] = true;
        }

        /// <summary>Selects by index, or by the item's shown text or value.</summary>
        internal override void WebSelect(IDictionary<string, string> args)
        {
            if (!Enabled || ReadOnly)
                throw new Wisej.Core.RefusedException(Name + " cannot be changed.");
            int index = -1;
            if (args.TryGetValue("index", out var si))
                index = int.Parse(si, CultureInfo.InvariantCulture);
            else if (args.TryGetValue("text", out var text))
                index = FindStringExact(text);
            else if (args.TryGetValue("value", out var value))
            {
                for (int i = 0; i < Items.Count && index < 0; i++)
                    if (Convert.ToString(GetItemValue(Items[i]), CultureInfo.InvariantCulture) == value || GetItemText(Items[i]) == value)
                        index = i;
            }
            if (index < 0 && !(args.TryGetValue("index", out var minus) && minus == "-1"))
                throw new Wisej.Core.RefusedException("No such item in " + Name + ".");
            Focus();
            SelectedIndex = index;
            Blur();
        }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            WebSelect(new Dictionary<string, string> { ["text"] = value });
        }

        public class ObjectCollection : IList
        {
            private readonly List<object> _items = new List<object>();
            private readonly ListControl _owner;

            public ObjectCollection(ListControl owner)
            {
                _owner = owner;
            }

            public object this[int index]
            {
                get => _items[index];
                set
                {
                    _items[index] = value;
                    _owner.ItemsChanged();
                }
            }

            public int Count => _items.Count;
            public bool IsReadOnly => false;
            public bool IsFixedSize => false;
            public bool IsSynchronized => false;
            public object SyncRoot => _items;

            /// <summary>
            /// Items can be added here even when a DataSource is set, and the next Refill discards
            /// them. WinForms throws ArgumentException when Items is modified while a DataSource is
            /// set.
            /// </summary>
            public int Add(object item)
            {
                _items.Add(item);
                _owner.ItemsChanged();
                return _items.Count - 1;
            }

            public void AddRange(object[] items)
            {
                _items.AddRange(items);
                _owner.ItemsChanged();
            }

            public void AddRange(IEnumerable<object> items) => AddRange(items.ToArray());

            internal void AddInternal(object item) => _items.Add(item);

            internal void ClearInternal() => _items.Clear();

            public void Clear()
            {
                _items.Clear();
                _owner.ItemsChanged();
                _owner._selectedIndex = -1;
            }

            public bool Contains(object value) => _items.Contains(value);
            public int IndexOf(object value) => _items.IndexOf(value);

            public void Insert(int index, object value)
            {
                _items.Insert(index, value);
                _owner.ItemsChanged();
            }

            public void Remove(object value)
            {
                _items.Remove(value);
                _owner.ItemsChanged();
            }

            public void RemoveAt(int index)
            {
                _items.RemoveAt(index);
                _owner.ItemsChanged();
            }

            public void CopyTo(Array array, int index) => ((ICollection)_items).CopyTo(array, index);
            public IEnumerator GetEnumerator() => _items.GetEnumerator();
        }
    }

    public class ComboBox : ListControl
    {
        private ComboBoxStyle _style = ComboBoxStyle.DropDown;

        public ComboBoxStyle DropDownStyle
        {
            get => _style;
            set => _style = value;
        }

        public BorderStyle BorderStyle { get; set; } = BorderStyle.Solid;
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public AutoCompleteSource AutoCompleteSource { get; set; }
        public int DropDownWidth { get; set; }
        public int DropDownHeight { get; set; }
        public int MaxDropDownItems { get; set; } = 8;
        public int MaxLength { get; set; }
        public int ItemHeight { get; set; }
        public bool DroppedDown { get; set; }
        public string Watermark { get; set; }
        public bool SelectOnEnter { get; set; }
        public bool IncrementalSelection { get; set; }
        public HorizontalAlignment TextAlign { get; set; }

        public event EventHandler DropDown;
        public event EventHandler DropDownClosed;
        public event EventHandler SelectionChangeCommitted;

        protected virtual void OnDropDown(EventArgs e) => DropDown?.Invoke(this, e);
        protected virtual void OnDropDownClosed(EventArgs e) => DropDownClosed?.Invoke(this, e);
        protected virtual void OnSelectionChangeCommitted(EventArgs e) => SelectionChangeCommitted?.Invoke(this, e);

        internal override void OnSelectionSet()
        {
            base.Text = SelectedIndex >= 0 ? GetItemText(Items[SelectedIndex]) : (_style == ComboBoxStyle.DropDownList ? "" : base.Text);
        }

        public override string Text
        {
            get => base.Text;
            set
            {
                int i = FindStringExact(value);
                if (i >= 0)
                    SelectedIndex = i;
                else if (_style != ComboBoxStyle.DropDownList)
                    base.Text = value;
            }
        }

        internal override void WebSelect(IDictionary<string, string> args)
        {
            base.WebSelect(args);
            OnSelectionChangeCommitted(EventArgs.Empty);
        }

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (_style == ComboBoxStyle.DropDownList || FindStringExact(value) >= 0)
            {
                base.WebSet(value, args);
                return;
            }
            if (!Enabled || ReadOnly)
                throw new Wisej.Core.RefusedException(Name + " cannot be changed.");
            Focus();
            Text = value;
            Blur();
        }
    }

    public class ListBox : ListControl
    {
        public SelectionMode SelectionMode { get; set; } = SelectionMode.One;
        public BorderStyle BorderStyle { get; set; } = BorderStyle.Solid;
        public int ItemHeight { get; set; }
    }

    public enum SelectionMode { None, One, MultiSimple, MultiExtended }

    public class DateTimePicker : Control
    {
        private DateTime _value = DateTime.Now;
        private bool _checked = true;

        public static readonly DateTime MinimumDateTime = new DateTime(1753, 1, 1);
        public static readonly DateTime MaximumDateTime = new DateTime(9998, 12, 31);

        public DateTime MinDate { get; set; } = MinimumDateTime;
        public DateTime MaxDate { get; set; } = MaximumDateTime;
        public DateTimePickerFormat Format { get; set; } = DateTimePickerFormat.Long;
        public string CustomFormat { get; set; }
        public bool ShowCheckBox { get; set; }
        public bool ShowUpDown { get; set; }
        public bool ShowToolTips { get; set; }
        public bool ShowCalendar { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool SelectOnEnter { get; set; }
        public BorderStyle BorderStyle { get; set; } = BorderStyle.Solid;
        public string Watermark { get; set; }
        public TextBoxInputType InputType { get; } = new TextBoxInputType();

        public bool Checked
        {
            get => _checked;
            set
            {
                if (_checked == value)
                    return;
                _checked = value;
                OnValueChanged(EventArgs.Empty);
            }
        }

        public DateTime Value
        {
            get => _value;
            set
            {
                if (value < MinDate || value > MaxDate)
                    throw new ArgumentOutOfRangeException(nameof(Value));
                if (_value == value)
                    return;
                _value = value;
                base.Text = FormatValue();
                OnValueChanged(EventArgs.Empty);
            }
        }

        public DateTime? NullableValue
        {
            get => _checked ? (DateTime?)_value : null;
            set
            {
                if (value == null)
                    Checked = false;
                else
                {
                    Checked = true;
                    Value = value.Value;
                }
            }
        }

        public override string Text
        {
            get => FormatValue();
            set
            {
                if (DateTime.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, out var d))
                    Value = d;
            }
        }

        private string FormatValue()
        {
            switch (Format)
            {
                case DateTimePickerFormat.Short:
                    return _value.ToString("d", CultureInfo.CurrentCulture);
                case DateTimePickerFormat.Time:
                    return _value.ToString("T", CultureInfo.CurrentCulture);
                case DateTimePickerFormat.Custom:
                    return _value.ToString(string.IsNullOrEmpty(CustomFormat) ? "G" : CustomFormat, CultureInfo.CurrentCulture);
                default:
                    return _value.ToString("D", CultureInfo.CurrentCulture);
            }
        }

        public event EventHandler ValueChanged;

        protected virtual void OnValueChanged(EventArgs e) => ValueChanged?.Invoke(this, e);

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            node["text"] = Text;
            node["value"] = _value.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture);
            if (LabelText.Length > 0)
                node["label"] = LabelText;
            if (ShowCheckBox)
                node["checked"] = Checked;
        }

        /// <summary>Takes "yyyy-MM-dd[ HH:mm[:ss]]" or a date in the session's culture.</summary>
        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            if (!Enabled || ReadOnly)
                throw new Wisej.Core.RefusedException(Name + " cannot be changed.");
            if (!DateTime.TryParseExact(value, new[] { "yyyy-MM-dd", "yyyy-MM-dd HH:mm", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-ddTHH:mm:ss" }, CultureInfo.InvariantCulture, DateTimeStyles.None, out var d)
                && !DateTime.TryParse(value, CultureInfo.CurrentCulture, DateTimeStyles.None, out d))
                throw new FormatException("Not a date: " + value);
            Focus();
            Value = d;
            Blur();
        }
    }

    public class PictureBox : Control
    {
        public Image Image { get; set; }
        public string ImageSource { get; set; }
        public PictureBoxSizeMode SizeMode { get; set; }
        public BorderStyle BorderStyle { get; set; }
        public string ImageLocation { get; set; }

        public void Load(string url) => ImageSource = url;

        internal override void Describe(IDictionary<string, object> node)
        {
            base.Describe(node);
            if (!string.IsNullOrEmpty(ImageSource))
                node["image"] = ImageSource;
        }
    }

    public class ProgressBar : Control
    {
        public int Minimum { get; set; }
        public int Maximum { get; set; } = 100;
        public int Value { get; set; }
        public int Step { get; set; } = 10;

        /// <summary>
        /// Value is never checked against Minimum or Maximum in this stub. In WinForms, setting a
        /// value outside that range throws ArgumentOutOfRangeException.
        /// </summary>
        public void PerformStep() => Value = Math.Min(Maximum, Value + Step);
    }

    public class NumericUpDown : Control
    {
        private decimal _value;

        public decimal Minimum { get; set; }
        public decimal Maximum { get; set; } = 100;
        public decimal Increment { get; set; } = 1;
        public int DecimalPlaces { get; set; }
        public bool ReadOnly { get; set; }

        public decimal Value
        {
            get => _value;
            // No range check is made, so Minimum and Maximum never constrain Value. In WinForms,
            // setting a value outside Minimum to Maximum throws ArgumentOutOfRangeException.
            set
            {
                if (_value == value)
                    return;
                _value = value;
                base.Text = value.ToString(CultureInfo.CurrentCulture);
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler ValueChanged;

        internal override void WebSet(string value, IDictionary<string, string> args)
        {
            Focus();
            Value = decimal.Parse(value, CultureInfo.InvariantCulture);
            Blur();
        }
    }
}
