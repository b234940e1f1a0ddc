using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using ComponentFactory.Krypton.Toolkit;
using BaseForms.My.Resources;

namespace BaseForms
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class MeLiTextBox : UserControl
    {
        private System.ComponentModel.IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            try
            {
                if (disposing && components is object)
                {
                    components.Dispose();
                }
            }
            finally
            {
                base.Dispose(disposing);
            }
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            txt = new ComponentFactory.Krypton.Toolkit.KryptonTextBox();
            btn = new ComponentFactory.Krypton.Toolkit.ButtonSpecAny();
            SuspendLayout();
            // 
            // txt
            // 
            txt.AlwaysActive = false;
            txt.ButtonSpecs.AddRange(new ComponentFactory.Krypton.Toolkit.ButtonSpecAny[] { btn });
            txt.Dock = DockStyle.Fill;
            txt.Location = new System.Drawing.Point(0, 0);
            txt.Margin = new Padding(0);
            txt.MinimumSize = new System.Drawing.Size(80, 22);
            txt.Name = "txt";
            txt.Size = new System.Drawing.Size(80, 22);
            txt.StateActive.Border.Color1 = Color.DarkOrange;
            txt.StateActive.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top | ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom | ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left | ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right;
            txt.StateCommon.Border.DrawBorders = ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Top | ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Bottom | ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Left | ComponentFactory.Krypton.Toolkit.PaletteDrawBorders.Right;
            txt.StateCommon.Border.GraphicsHint = ComponentFactory.Krypton.Toolkit.PaletteGraphicsHint.AntiAlias;
            txt.StateCommon.Border.Rounding = 4;
            txt.StateCommon.Border.Width = 1;
            txt.StateCommon.Content.Padding = new Padding(0);
            txt.TabIndex = 1;
            //
            // btn
            //
            btn.AllowInheritToolTipTitle = false;
            btn.Image = Resources.meli;
            btn.Style = ComponentFactory.Krypton.Toolkit.PaletteButtonStyle.LowProfile;
            btn.ToolTipBody = "Seleccionar de MercadoLibre";
            btn.ToolTipImage = Resources.multiple16;
            btn.ToolTipStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.SuperTip;
            btn.UniqueName = "a8da65e12a984779877c7ec351deccea";
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(txt);
            MinimumSize = new System.Drawing.Size(80, 22);
            Name = "SelectorOperacionRG";
            Size = new System.Drawing.Size(80, 22);
            ResumeLayout(false);
            PerformLayout();
        }

        private ButtonSpecAny _btn;

        internal virtual ButtonSpecAny btn
        {
            get
            {
                return _btn;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler h_Event2 = new EventHandler(Btn_Click);
                ButtonSpecAny argbtn = _btn;
                if (argbtn is object)
                {
                    argbtn.Click -= h_Event2;
                }

                _btn = value;
                if (_btn is object)
                {
                    _btn.Click += h_Event2;
                }
            }
        }

        internal virtual KryptonTextBox txt
        {
            get
            {
                return _txt;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                KeyEventHandler h_Event3 = new KeyEventHandler(Txt_KeyDown);
                KryptonTextBox argtxt = _txt;
                if (argtxt is object)
                {
                    argtxt.KeyDown -= h_Event3;
                }

                _txt = value;
                if (_txt is object)
                {
                    _txt.KeyDown += h_Event3;
                }
            }
        }

        private KryptonTextBox _txt;
        public delegate void PresionoBotonEventHandler(object sender, EventArgs e);
        public delegate void PresionoEnterEventHandler(object sender, EventArgs e);
        public delegate void ValidarEventHandler(object sender, EventArgs e);

        public event PresionoBotonEventHandler PresionoBoton;

        public event PresionoEnterEventHandler PresionoEnter;

        public event ValidarEventHandler Validar;

        public delegate void ClickBoton();

        public ClickBoton AbreForm;
    }
}
