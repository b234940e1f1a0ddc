/*
 * A date picker showing dd/MM/yyyy, with the same two layouts as TextBoxModel: label to the left
 * on wide containers, and label above with larger text on narrow ones. Iniciar applies a layout.
 * The constructor picks one from EnvironmentHelper.SoyMobile; once the control appears, the
 * parent's width decides instead, and it is checked again on every parent resize.
 */
using System;
using System.Drawing;
using System.Data.Common;
using Comunes;
using BaseControls;
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxDate : Wisej.Web.DateTimePicker
    {
        public int AnchoMinimo = 340;
        public int AnchoMaximo = 720;
        /// <summary>
        /// Evaluated once per instance from SoyMobile, not from the current layout. On a desktop, a
        /// narrow parent therefore gives a maximum height of 30 + 15 = 45.
        /// </summary>
        public int AltoNormal = (EnvironmentHelper.SoyMobile ? 40 : 30);
        public TextBoxDate() : base()
        {
            Iniciar(EnvironmentHelper.SoyMobile);
            this.Appear += TextBox_Appear;
        }
        /// <summary>
        /// Runs on every parent resize, so each call resets fonts, label settings and sizes, and
        /// the explicit Size puts the width back to AnchoMinimo.
        /// </summary>
        void Iniciar(bool ModoMobile = false)
        {
            if (!ModoMobile)
            {
                this.Font = new System.Drawing.Font("Roboto Condensed", 11, FontStyle.Regular);
                this.MaximumSize = new Size(AnchoMaximo, AltoNormal);
                this.Label.Font = new System.Drawing.Font("Roboto Condensed", 11, FontStyle.Regular);
                this.Label.Position = LabelPosition.Left;
                this.Label.TextAlign = ContentAlignment.MiddleRight;
                this.Label.MinSize = 100;
                this.Label.MaxSize = 200;
                this.Label.Size = 150;
                this.Label.Padding = new Padding(0, 0, 5, 0);
                this.Label.SizeType = SizeType.AutoSize;
            }
            else
            {
                this.Font = new System.Drawing.Font("Roboto Condensed", 13, FontStyle.Regular);
                this.MaximumSize = new Size(AnchoMaximo, AltoNormal + 15);
                this.Label.Position = LabelPosition.Top;
                this.Label.TextAlign = ContentAlignment.BottomLeft;
                this.Label.MinSize = 150;
                this.Label.MaxSize = 0;

                this.Label.Padding = new Padding(0, 0, 0, 5);
                this.Label.SizeType = SizeType.Static;

                this.Label.Font = new System.Drawing.Font("Roboto Condensed", 9, FontStyle.Regular);


            }
            this.MinimumSize = new Size(AnchoMinimo, AltoNormal);
            this.Size = new Size(AnchoMinimo, AltoNormal);
            this.AutoSize = true;
            this.BorderStyle = BorderStyle.None;

            // Define el formato de la fecha
            this.Format = DateTimePickerFormat.Custom;
            this.CustomFormat = "dd/MM/yyyy";
            this.Watermark = "dd/mm/aaaa";
        }


        /// <summary>
        /// Removing the handler before adding it keeps a single handler even if Appear fires more
        /// than once. The direct call applies the layout at once, without waiting for a resize.
        /// </summary>
        private void TextBox_Appear(object sender, EventArgs e)
        {
            this.Parent.Resize -= TextBox_Resize;
            this.Parent.Resize += TextBox_Resize;
            TextBox_Resize(this.Parent, EventArgs.Empty);
        }
        private void TextBox_Resize(object sender, EventArgs e)
        {
            if (this.Parent != null)
            {
                // The cut-off is strictly above 400. A 401-wide parent gets the label-left layout,
                // and a 400-wide one gets the label-on-top layout.
                if (this.Parent.Size.Width > 400)
                {
                    Iniciar(false);
                }
                else
                {
                    Iniciar(true);
                }
            }
        }

        public bool AceptaNulos { get; internal set; }
        public bool SoloLectura
        {
            get
            {
                return this.ReadOnly;
            }
            set
            {
                this.ReadOnly = value;
            }
        }
    }
}
