/*
 * The base text box that TextBoxColor, TextBoxFinder, TextBoxNumber and others derive from,
 * switching between two layouts. Iniciar sets fonts, label placement and size limits. The
 * constructor chooses the layout from EnvironmentHelper.SoyMobile; once the control appears, it
 * hooks the parent's Resize, so a parent wider than 400 gets the label-left layout and a narrower
 * one gets the label-on-top layout.
 */
using System;
using System.Drawing;
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxModel : Wisej.Web.TextBox
    {
        /// <summary>
        /// Subclasses may change these in their constructors. The base constructor has already run
        /// Iniciar with 340 and 720, so new values take effect from the next Iniciar call on Appear
        /// or resize.
        /// </summary>
        public int AnchoMinimo = 340;
        public int AnchoMaximo = 720;
        public int AltoNormal = (EnvironmentHelper.SoyMobile ? 40 : 30);

        public TextBoxModel() : base()
        {
            Iniciar(EnvironmentHelper.SoyMobile);

            this.Appear += TextBoxModel_Appear;
        }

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
                Label.SizeType = SizeType.AutoSize;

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

                Label.SizeType = SizeType.Static;

                this.Label.Font = new System.Drawing.Font("Roboto Condensed", 9, FontStyle.Regular);

            }
            this.MinimumSize = new Size(AnchoMinimo, AltoNormal);
            this.Size = new Size(AnchoMinimo, AltoNormal);
            this.AutoSize = true;
            this.BorderStyle = BorderStyle.None;
        }
        /// <summary>
        /// Parent must be set when Appear fires, since it is used without a null check. Removing
        /// the handler before adding it keeps a single Resize handler.
        /// </summary>
        private void TextBoxModel_Appear(object sender, EventArgs e)
        {
            this.Parent.Resize -= TextBoxModel_Resize;
            this.Parent.Resize += TextBoxModel_Resize;
            TextBoxModel_Resize(this.Parent, EventArgs.Empty);
        }

        private void TextBoxModel_Resize(object sender, EventArgs e)
        {
            if (this.Parent != null)
            {
                // Example: a parent 401 wide gives the label on the left, an 11-point font and a
                // desktop height of 30. A parent 400 wide gives the label on top, 13-point text, a
                // 9-point label and a maximum height of 45.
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

        public bool SoloLectura { get { return this.ReadOnly; } set { this.ReadOnly = value; } }
    }
}
