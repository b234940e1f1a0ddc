/*
 * Carousel that shows one CarouselItem at a time: its name and position in a top panel and its
 * message below, with a row of small radio buttons, one per item. Any change to Items or to
 * SelectedIndex calls RefreshView, which fills the labels and rebuilds the buttons when their
 * count no longer matches. A 5-second timer fades the panel and message out; when the panel's
 * fade-out ends, both fade back in and the selection steps back by one, wrapping from the first
 * item to the last. Clicking a button stops the timer.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Linq;
using Wisej.Web;

namespace Daltaza.TrialSignup.UI
{
    public class CarouselPanel : UserControl
    {
        private System.ComponentModel.IContainer components;
        private Wisej.Web.Panel panel2;
        private Wisej.Web.Panel panel1;
        private Wisej.Web.Panel panel3;
        private Wisej.Web.Panel panel4;
        private Wisej.Web.Label lbPosition;
        private Wisej.Web.Label lbName;
        private Wisej.Web.FlowLayoutPanel flowLayoutPanel1;
        private Wisej.Web.Label lbMessage;
        private Wisej.Web.Timer timer1;
        private Wisej.Web.Animation animation1;

        /// <summary>
        /// Each tick sets this, and it is cleared once the fade-in starts, so the End event raised
        /// by the fade-in itself does not move the selection again.
        /// </summary>
        private bool FadeOut = true;

        /// <summary>
        /// -1 means no selection and makes RefreshView show placeholders; the value is not clamped
        /// to the list size.
        /// </summary>
        private int mSelectedIndex = -1;
        public int SelectedIndex
        {
            get => mSelectedIndex;
            set
            {
                // Equal values are ignored: when RefreshView checks the selected button, the
                // CheckedChanged handler sets the same index, and this check stops that loop.
                if (mSelectedIndex != value)
                {
                    mSelectedIndex = value;
                    RefreshView();
                }
            }
        }
        /// <summary>
        /// Backs Items; every add, remove or replace raises CollectionChanged and refreshes the
        /// view.
        /// </summary>
        private ObservableCollection<CarouselItem> _baseList = new ObservableCollection<CarouselItem>();

        public CarouselPanel()
        {
            InitializeComponent();
            _baseList.CollectionChanged += _baseList_CollectionChanged;
            if (!DesignMode)
            { timer1.Start(); }
            flowLayoutPanel1.Padding = new Padding(0, 0, 10, 0);
        }
        #region Eventos y métodos de los CarouselItem
        private void _baseList_CollectionChanged(object sender, System.Collections.Specialized.NotifyCollectionChangedEventArgs e)
        {
            RefreshView();
        }
        private void RefreshView()
        {

            // A -1 index, or one left past the end after items are removed, falls back to
            // placeholder text.
            if (mSelectedIndex > -1 && _baseList.Count > mSelectedIndex)
            {
                lbPosition.Text = _baseList[mSelectedIndex].Position;
                lbMessage.Text = _baseList[mSelectedIndex].Message;
                // The message label is sized to its measured text, with its height capped at the
                // control height minus 100.
                var Sizelb = Wisej.Base.TextUtils.MeasureText(_baseList[mSelectedIndex].Message, lbMessage.Font, new System.Drawing.Size(lbMessage.Width, this.Height - 100));
                lbMessage.Size = Sizelb;
                lbName.Text = _baseList[mSelectedIndex].Name;
            }
            else
            {
                lbPosition.Text = "Placeholder";
                lbMessage.Text = "Placeholder";
                lbName.Text = "Placeholder";
            }
            // Buttons are rebuilt only when their count differs from the item count. Each Tag
            // holds the item's index. Because the flow runs right to left, item 0 appears
            // rightmost.
            if (flowLayoutPanel1.Controls.Count != _baseList.Count)
            {
                flowLayoutPanel1.Controls.Clear();
                List<RadioButton> _radioButtons = new List<RadioButton>();
                for (int i = 0; i < _baseList.Count; i++)
                {
                    RadioButton rbButton = new RadioButton();
                    rbButton.Tag = i;
                    // A manual click stops automatic rotation; nothing here starts the timer
                    // again.
                    rbButton.Click += (s, ex) => { timer1.Stop(); };
                    rbButton.AutoSize = false;
                    rbButton.Width = 12;
                    rbButton.Height = 12;
                    rbButton.CheckAlign = System.Drawing.ContentAlignment.TopLeft;
                    rbButton.Text = "";
                    rbButton.CheckedChanged += Lbl_CheckedChanged;
                    if (i == mSelectedIndex)
                    {
                        rbButton.Checked = true;
                    }
                    _radioButtons.Add(rbButton);
                }
                flowLayoutPanel1.Controls.AddRange(_radioButtons.ToArray());
            }
            else
            {//No es necesario recrear los puntos navegadores
                // With the count unchanged, only the selected button needs checking; checking it
                // clears the others in the same container.
                if (flowLayoutPanel1.Controls.Count > mSelectedIndex && mSelectedIndex > -1)
                {
                    var _SelectedItem = flowLayoutPanel1.Controls[mSelectedIndex] as RadioButton;
                    _SelectedItem.Checked = true;
                }
            }
        }
        protected override void OnLoad(System.EventArgs e)
        {
            base.OnLoad(e);
            // With items loaded and nothing selected, the carousel starts at the last item, and
            // ticks then step toward index 0.
            if (_baseList.Count > 0 && mSelectedIndex == -1) SelectedIndex = _baseList.Count - 1;
        }
        private void Lbl_CheckedChanged(object sender, EventArgs e)
        {
            var lb = sender as RadioButton;
            // The button being unchecked also raises CheckedChanged, so only the newly checked one
            // updates the selection.
            if (lb.Checked)
                SelectedIndex = (int)lb.Tag;
        }
        /// <summary>
        /// Get-only, so callers and the designer fill this collection rather than replace it, and
        /// the CollectionChanged hook stays attached.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Localizable(true)]
        [MergableProperty(false)]
        [Wisej.Base.SRCategory("CatData")]
        [Wisej.Base.SRDescription("ComboBoxItemsDescr")]
        public ObservableCollection<CarouselItem> Items
        {
            get
            {
                return _baseList;
            }
        }

        #endregion

        private void timer1_Tick(object sender, EventArgs e)
        {
            FadeOut = true;
            var anp4 = animation1.GetAnimation(panel4);
            anp4.Name = "fadeOut";
            anp4.Run();

            var anlbmsg = animation1.GetAnimation(lbMessage);
            anlbmsg.Name = "fadeOut";
            anlbmsg.Run();
        }

        private void animation1_End(object sender, AnimationEventArgs e)
        {
            // Only the panel's End is handled, so the two animations that run together advance the
            // selection once, e.g. with 3 items the index goes 2 → 1 → 0 → 2.
            if (FadeOut && e.Target == panel4)
            {
                var anp4 = animation1.GetAnimation(panel4);
                anp4.Name = "fadeIn";
                anp4.Run();
                var anlbmsg = animation1.GetAnimation(lbMessage);
                anlbmsg.Name = "fadeIn";
                anlbmsg.Run();
                // This also covers -1. With an empty list, Count - 1 is -1, so the index stays at
                // -1 and nothing refreshes.
                if (SelectedIndex <= 0)
                {
                    SelectedIndex = _baseList.Count - 1;
                }
                else
                {
                    SelectedIndex--;
                }
                FadeOut = false;
            }

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel2 = new Wisej.Web.Panel();
            this.panel1 = new Wisej.Web.Panel();
            this.panel3 = new Wisej.Web.Panel();
            this.panel4 = new Wisej.Web.Panel();
            this.lbPosition = new Wisej.Web.Label();
            this.lbName = new Wisej.Web.Label();
            this.lbMessage = new Wisej.Web.Label();
            this.flowLayoutPanel1 = new Wisej.Web.FlowLayoutPanel();
            this.timer1 = new Wisej.Web.Timer(this.components);
            this.animation1 = new Wisej.Web.Animation(this.components);
            this.panel4.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel2
            // 
            this.panel2.Dock = Wisej.Web.DockStyle.Top;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(830, 24);
            this.panel2.TabIndex = 4;
            // 
            // panel1
            // 
            this.panel1.Dock = Wisej.Web.DockStyle.Right;
            this.panel1.Location = new System.Drawing.Point(808, 24);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(22, 433);
            this.panel1.TabIndex = 5;
            // 
            // panel3
            // 
            this.panel3.Dock = Wisej.Web.DockStyle.Left;
            this.panel3.Location = new System.Drawing.Point(0, 24);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(22, 433);
            this.panel3.TabIndex = 6;
            // 
            // panel4
            // 
            this.animation1.GetAnimation(this.panel4).Duration = 500;
            this.animation1.GetAnimation(this.panel4).Name = "fadeOut";
            this.panel4.Controls.Add(this.lbPosition);
            this.panel4.Controls.Add(this.lbName);
            this.panel4.Dock = Wisej.Web.DockStyle.Top;
            this.panel4.Location = new System.Drawing.Point(22, 64);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(786, 44);
            this.panel4.TabIndex = 7;
            // 
            // lbPosition
            // 
            this.lbPosition.AutoSize = true;
            this.lbPosition.Font = new System.Drawing.Font("roboto-condensed", 13F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            this.lbPosition.Location = new System.Drawing.Point(7, 24);
            this.lbPosition.Name = "lbPosition";
            this.lbPosition.Size = new System.Drawing.Size(176, 15);
            this.lbPosition.TabIndex = 1;
            this.lbPosition.Text = "IT Manager, Example Supplies Ltd";
            // 
            // lbName
            // 
            this.lbName.AutoSize = true;
            this.lbName.Font = new System.Drawing.Font("roboto-condensed", 16F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            this.lbName.Location = new System.Drawing.Point(7, 4);
            this.lbName.Name = "lbName";
            this.lbName.Size = new System.Drawing.Size(94, 19);
            this.lbName.TabIndex = 0;
            this.lbName.Text = "Jane Sample";
            // 
            // lbMessage
            // 
            this.animation1.GetAnimation(this.lbMessage).Duration = 500;
            this.animation1.GetAnimation(this.lbMessage).Name = "fadeOut";
            this.lbMessage.Dock = Wisej.Web.DockStyle.Top;
            this.lbMessage.Font = new System.Drawing.Font("roboto-condensed", 14F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel);
            this.lbMessage.Location = new System.Drawing.Point(22, 24);
            this.lbMessage.Name = "lbMessage";
            this.lbMessage.Size = new System.Drawing.Size(786, 18);
            this.lbMessage.TabIndex = 0;
            this.lbMessage.Text = "label1";
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.Dock = Wisej.Web.DockStyle.Top;
            this.flowLayoutPanel1.FlowDirection = Wisej.Web.FlowDirection.RightToLeft;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(22, 42);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(786, 22);
            this.flowLayoutPanel1.TabIndex = 9;
            // 
            // timer1
            // 
            this.timer1.Interval = 5000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // animation1
            // 
            this.animation1.End += new Wisej.Web.AnimationEventHandler(this.animation1_End);
            // 
            // CarouselPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 19F);
            this.AutoScaleMode = Wisej.Web.AutoScaleMode.Font;
            this.Controls.Add(this.panel4);
            this.Controls.Add(this.flowLayoutPanel1);
            this.Controls.Add(this.lbMessage);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.panel2);
            this.Name = "CarouselPanel";
            this.Size = new System.Drawing.Size(830, 457);
            this.panel4.ResumeLayout(false);
            this.panel4.PerformLayout();
            this.ResumeLayout(false);
        }
    }
    /// <summary>
    /// Data for one carousel entry. Nothing raises a change event for these properties, so editing
    /// an item already in Items shows only on the next refresh.
    /// </summary>
    public class CarouselItem
    {
        [Wisej.Base.SRCategory("CatAppearance")]
        [Wisej.Base.SRDescription("ControlTextDescr")]
        [Editor("Wisej.Web.Design.MultilineStringEditorWithAllowHtml, Wisej.Web.Design", typeof(UITypeEditor))]
        [SettingsBindable(true)]
        public string Message { get; set; }

        [Localizable(true)]
        [Wisej.Base.SRCategory("CatAppearance")]
        [Wisej.Base.SRDescription("ControlTextDescr")]
        [Editor("Wisej.Web.Design.MultilineStringEditorWithAllowHtml, Wisej.Web.Design", typeof(UITypeEditor))]
        [SettingsBindable(true)]
        public string Name { get; set; }

        [Localizable(true)]
        [Wisej.Base.SRCategory("CatAppearance")]
        [Wisej.Base.SRDescription("ControlTextDescr")]
        [Editor("Wisej.Web.Design.MultilineStringEditorWithAllowHtml, Wisej.Web.Design", typeof(UITypeEditor))]
        [SettingsBindable(true)]
        public string Position { get; set; }
    }
}
