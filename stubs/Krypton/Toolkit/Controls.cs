// Stand-in for the Krypton Toolkit controls: thin subclasses of the Windows Forms controls.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Krypton.Toolkit
{
    /// <summary>Text, extra text and image of a control; Text and Image are the control's own.</summary>
    public class ContentValues
    {
        private readonly Control owner;
        private Image image;

        public ContentValues(Control owner)
        {
            this.owner = owner;
        }

        public string Text { get => owner.Text; set => owner.Text = value; }
        /// <summary>
        /// ExtraText and Description are only stored and never drawn in this stub; Krypton shows
        /// ExtraText beside the main text.
        /// </summary>
        public string ExtraText { get; set; } = string.Empty;
        public string Heading { get => owner.Text; set => owner.Text = value; }
        public string Description { get; set; } = string.Empty;
        public Color ImageTransparentColor { get; set; } = Color.Empty;

        public Image Image
        {
            get => image;
            set
            {
                image = value;
                if (owner is ButtonBase b) b.Image = value;
                else if (owner is Label l) l.Image = value;
            }
        }
    }

    /// <summary>The form every window of the desktop derives from; its ButtonSpecs show at the top.</summary>
    public class KryptonForm : Form
    {
        public KryptonForm()
        {
            // Krypton places a form's ButtonSpecs in its caption bar; here they appear in a strip
            // docked to the top of the client area, which takes that height from the form's other
            // docked children.
            ButtonSpecStrip.Attach(this, ButtonSpecs, DockStyle.Top);
        }

        public ButtonSpecAnyCollection ButtonSpecs { get; } = new ButtonSpecAnyCollection();
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
        public PaletteMode PaletteMode { get; set; }
        public bool AllowButtonSpecToolTips { get; set; }
        public string TextExtra { get; set; } = string.Empty;
        public HeaderStyle HeaderStyle { get; set; }
    }

    /// <summary>Keeps the global palette choice.</summary>
    public class KryptonManager : Component
    {
        public KryptonManager()
        {
        }

        public KryptonManager(IContainer container)
        {
            container?.Add(this);
        }

        /// <summary>
        /// The stub controls never read this value, so it changes nothing; in Krypton, setting it
        /// restyles every Krypton control that follows the global palette.
        /// </summary>
        public PaletteMode GlobalPaletteMode { get; set; } = PaletteMode.Office2010Blue;
    }

    public class KryptonButton : Button
    {
        public KryptonButton()
        {
            Values = new ContentValues(this);
            UseVisualStyleBackColor = true;
        }

        public ContentValues Values { get; }
        public ButtonStyle ButtonStyle { get; set; }
        public VisualOrientation Orientation { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public KryptonContextMenu KryptonContextMenu { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
        public PaletteControlState StatePressed { get; } = new PaletteControlState();
        public PaletteControlState StateTracking { get; } = new PaletteControlState();
    }

    public class KryptonCheckButton : CheckBox
    {
        public KryptonCheckButton()
        {
            Values = new ContentValues(this);
            Appearance = Appearance.Button;
            TextAlign = ContentAlignment.MiddleCenter;
        }

        public ContentValues Values { get; }
        public ButtonStyle ButtonStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StatePressed { get; } = new PaletteControlState();
        public PaletteControlState StateTracking { get; } = new PaletteControlState();
    }

    /// <summary>A button that picks a colour with the colour dialog.</summary>
    public class KryptonColorButton : Button
    {
        private Color selectedColor = Color.Empty;

        public KryptonColorButton()
        {
            Values = new ContentValues(this);
        }

        public event EventHandler<ColorEventArgs> SelectedColorChanged;

        public ContentValues Values { get; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();

        public Color SelectedColor
        {
            get => selectedColor;
            set
            {
                selectedColor = value;
                BackColor = value.IsEmpty ? SystemColors.Control : value;
                SelectedColorChanged?.Invoke(this, new ColorEventArgs(value));
            }
        }

        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            // Krypton picks the colour from a drop-down of colour choices; in this stub each click
            // opens the colour dialog, and SelectedColor changes only when the dialog returns OK.
            using (var dlg = new ColorDialog { Color = selectedColor })
            {
                if (dlg.ShowDialog(FindForm()) == DialogResult.OK) SelectedColor = dlg.Color;
            }
        }
    }

    public class ColorEventArgs : EventArgs
    {
        public ColorEventArgs(Color color)
        {
            Color = color;
        }

        public Color Color { get; }
    }

    public class KryptonTextBox : TextBox
    {
        public KryptonTextBox()
        {
            ButtonSpecStrip.Attach(this, ButtonSpecs, DockStyle.Right);
        }

        public ButtonSpecAnyCollection ButtonSpecs { get; } = new ButtonSpecAnyCollection();
        public InputControlStyle InputControlStyle { get; set; }
        public bool AlwaysActive { get; set; } = true;
        public bool AllowButtonSpecToolTips { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteCueHint CueHint { get; } = new PaletteCueHint();
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();

        /// <summary>The inner text box, which here is the control itself.</summary>
        public TextBox TextBox => this;
    }

    /// <summary>The grey hint text of an empty input control.</summary>
    public class PaletteCueHint
    {
        public Color Color1 { get; set; } = Color.Empty;
        public Font Font { get; set; }
    }

    public class KryptonMaskedTextBox : MaskedTextBox
    {
        /// <summary>
        /// No strip is attached to these ButtonSpecs, unlike KryptonTextBox in this stub, so specs
        /// added here are never shown; Krypton shows them inside the box.
        /// </summary>
        public ButtonSpecAnyCollection ButtonSpecs { get; } = new ButtonSpecAnyCollection();
        public InputControlStyle InputControlStyle { get; set; }
        public bool AlwaysActive { get; set; } = true;
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
    }

    public class KryptonComboBox : ComboBox
    {
        public KryptonComboBox()
        {
            ButtonSpecStrip.Attach(this, ButtonSpecs, DockStyle.Right);
        }

        /// <summary>The inner Windows Forms combo box: the control itself.</summary>
        public ComboBox ComboBox => this;
        public ButtonSpecAnyCollection ButtonSpecs { get; } = new ButtonSpecAnyCollection();
        public InputControlStyle InputControlStyle { get; set; }
        public bool AlwaysActive { get; set; } = true;
        public PaletteMode PaletteMode { get; set; }
        public PaletteCueHint CueHint { get; } = new PaletteCueHint();
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
    }

    public class KryptonLabel : Label
    {
        public KryptonLabel()
        {
            Values = new ContentValues(this);
            AutoSize = true;
            ButtonSpecStrip.Attach(this, ButtonSpecs, DockStyle.Right);
        }

        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get; set; }
        public VisualOrientation Orientation { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public Control Target { get; set; }
        public ButtonSpecAnyCollection ButtonSpecs { get; } = new ButtonSpecAnyCollection();
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
    }

    public class KryptonWrapLabel : Label
    {
        public KryptonWrapLabel()
        {
            // With AutoSize on, a Windows Forms label keeps its text on one line unless its size
            // is limited, so this does not wrap as Krypton's wrap label does to fit the available
            // width.
            AutoSize = true;
        }

        public LabelStyle LabelStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
    }

    public class KryptonLinkLabel : LinkLabel
    {
        public KryptonLinkLabel()
        {
            Values = new ContentValues(this);
            AutoSize = true;
        }

        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
    }

    public class KryptonCheckBox : CheckBox
    {
        public KryptonCheckBox()
        {
            Values = new ContentValues(this);
            AutoSize = true;
        }

        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
    }

    public class KryptonRadioButton : RadioButton
    {
        public KryptonRadioButton()
        {
            Values = new ContentValues(this);
            AutoSize = true;
        }

        public ContentValues Values { get; }
        public LabelStyle LabelStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
    }

    public class KryptonListBox : ListBox
    {
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
    }

    public class KryptonTreeView : TreeView
    {
        public PaletteMode PaletteMode { get; set; }
        public PaletteBackStyle BackStyle { get; set; }
        /// <summary>
        /// This hides TreeView.BorderStyle, so setting it changes nothing drawn and the Windows
        /// Forms border keeps its own setting; in Krypton the palette border style is drawn.
        /// </summary>
        public new PaletteBorderStyle BorderStyle { get; set; }
        public PaletteControlState StateTracking { get; } = new PaletteControlState();
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
    }

    public class KryptonTreeNode : TreeNode
    {
        public KryptonTreeNode()
        {
        }

        public KryptonTreeNode(string text) : base(text)
        {
        }

        /// <summary>
        /// LongText and LongNodeFont are only stored in this stub; Krypton draws LongText after the
        /// node's Text.
        /// </summary>
        public string LongText { get; set; } = string.Empty;
        public Font LongNodeFont { get; set; }
    }

    public class KryptonPanel : Panel, ISupportInitialize
    {
        public PaletteBackStyle PanelBackStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    /// <summary>One side of a KryptonSplitContainer: a panel that fills the split side.</summary>
    [ToolboxItem(false)]
    public class KryptonSplitterPanel : KryptonPanel
    {
        public KryptonSplitterPanel()
        {
            Dock = DockStyle.Fill;
        }
    }

    /// <summary>A split container whose two sides are KryptonSplitterPanels.</summary>
    public class KryptonSplitContainer : SplitContainer
    {
        public KryptonSplitContainer()
        {
            // In Krypton, Panel1 and Panel2 are the split sides themselves; here each is a
            // separate panel filling its side, so code that reaches the base SplitContainer's
            // panels gets the outer ones.
            Panel1 = new KryptonSplitterPanel();
            Panel2 = new KryptonSplitterPanel();
            base.Panel1.Controls.Add(Panel1);
            base.Panel2.Controls.Add(Panel2);
        }

        public new KryptonSplitterPanel Panel1 { get; }
        public new KryptonSplitterPanel Panel2 { get; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
    }

    /// <summary>A group box whose Panel holds its controls and whose Values.Heading is its caption.</summary>
    public class KryptonGroupBox : GroupBox, ISupportInitialize
    {
        private bool captionVisible = true;
        private string heading = string.Empty;

        public KryptonGroupBox()
        {
            Values = new ContentValues(this);
            Panel = new KryptonPanel { Dock = DockStyle.Fill };
            Controls.Add(Panel);
        }

        public KryptonPanel Panel { get; }
        public ContentValues Values { get; }
        public PaletteBackStyle GroupBackStyle { get; set; }
        public PaletteBorderStyle GroupBorderStyle { get; set; }
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();

        public bool CaptionVisible
        {
            get => captionVisible;
            set
            {
                captionVisible = value;
                base.Text = value ? heading : string.Empty;
            }
        }

        public override string Text
        {
            get => heading;
            set
            {
                heading = value ?? string.Empty;
                base.Text = captionVisible ? heading : string.Empty;
            }
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
        }
    }

    public class KryptonToolStrip : ToolStrip
    {
    }

    public class KryptonDateTimePicker : DateTimePicker
    {
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateActive { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
    }

    /// <summary>The looks of a Krypton grid.</summary>
    public class DataGridViewStyles
    {
        public DataGridViewStyle Style { get; set; }
        public PaletteBackStyle StyleBackground { get; set; }
    }

    public class KryptonDataGridView : DataGridView
    {
        public DataGridViewStyles GridStyles { get; } = new DataGridViewStyles();
        public PaletteMode PaletteMode { get; set; }
        public PaletteControlState StateCommon { get; } = new PaletteControlState();
        public PaletteControlState StateNormal { get; } = new PaletteControlState();
        public PaletteControlState StateSelected { get; } = new PaletteControlState();
        public PaletteControlState StateDisabled { get; } = new PaletteControlState();
    }

    public class KryptonDataGridViewTextBoxColumn : DataGridViewTextBoxColumn
    {
    }

    public class KryptonDataGridViewCheckBoxColumn : DataGridViewCheckBoxColumn
    {
    }

    public class KryptonDataGridViewButtonColumn : DataGridViewButtonColumn
    {
    }

    /// <summary>A date column: its cells are edited as text in the column's format.</summary>
    public class KryptonDataGridViewDateTimePickerColumn : DataGridViewTextBoxColumn
    {
        private DateTimePickerFormat format = DateTimePickerFormat.Short;
        private string customFormat = string.Empty;

        public KryptonDataGridViewDateTimePickerColumn()
        {
            DefaultCellStyle.Format = "d";
        }

        /// <summary>Short, long or time; Custom shows the cells with CustomFormat.</summary>
        public DateTimePickerFormat Format
        {
            get => format;
            set
            {
                format = value;
                DefaultCellStyle.Format = value == DateTimePickerFormat.Custom ? customFormat
                    : value == DateTimePickerFormat.Long ? "D" : value == DateTimePickerFormat.Time ? "T" : "d";
            }
        }

        public string CustomFormat
        {
            get => customFormat;
            set
            {
                customFormat = value ?? string.Empty;
                if (format == DateTimePickerFormat.Custom) DefaultCellStyle.Format = customFormat;
            }
        }
        /// <summary>
        /// ShowCheckBox, Checked and the Calendar settings are only stored in this stub; Krypton's
        /// column applies them to the date picker that edits its cells.
        /// </summary>
        public bool ShowCheckBox { get; set; }
        public DateTime CalendarTodayDate { get; set; } = DateTime.Today;
        public bool Checked { get; set; }
        public bool CalendarCloseOnTodayClick { get; set; }
        public string CalendarTodayText { get; set; } = string.Empty;
        public bool CalendarShowToday { get; set; } = true;
        public bool CalendarShowTodayCircle { get; set; } = true;

        public void ResetCalendarTodayText()
        {
            CalendarTodayText = string.Empty;
        }
    }
}
