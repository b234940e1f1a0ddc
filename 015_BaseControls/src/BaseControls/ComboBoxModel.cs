/*
 * Drop-down-list combo box with two layouts: desktop, with an 11-point font and a fixed-width
 * label on the left, and mobile, with a 13-point font and a label on top. The constructor picks
 * the layout from EnvironmentHelper.SoyMobile. Once the control appears, the layout is picked
 * again from the parent's width on every parent resize, so the parent's width then takes over from
 * the flag.
 */
using System.Drawing;
using Wisej.Web;

namespace BaseControls
{
    public class ComboBoxModel : ComboBox
    {
        /// <summary>
        /// Field initializers run before the constructor body, so Iniciar already sees these
        /// values; later changes take effect only on the next parent resize.
        /// </summary>
        public int AnchoMinimo = 340;//iniciales
        public int AnchoMaximo = 680;
        public int AltoNormal = EnvironmentHelper.SoyMobile ? 40 : 30;
        public ComboBoxModel()
        {
            Iniciar(EnvironmentHelper.SoyMobile);
            this.Appear += ComboBoxModel_Appear;
        }

        private void Iniciar(bool ModoMobile = false)
        {
            if (!ModoMobile)
            {
                this.Font = new Font("Roboto Condensed", 11, FontStyle.Regular);
                this.MaximumSize = new Size(this.AnchoMaximo, AltoNormal);
                this.Label.Font = new Font("Roboto Condensed", 11, FontStyle.Regular);
                this.Label.Position = LabelPosition.Left;
                this.Label.TextAlign = ContentAlignment.MiddleRight;
                this.Label.MinSize = 100;
                this.Label.MaxSize = 200;
                this.Label.Size = 150;
                this.Label.Padding = new Padding(0, 0, 5, 0);
                this.Label.SizeType = SizeType.Absolute;
            }
            else
            {
                this.Font = new Font("Roboto Condensed", 13, FontStyle.Regular);
                // The mobile maximum height adds 15 pixels for the label above the box, e.g. 40 +
                // 15 = 55.
                this.MaximumSize = new Size(this.AnchoMaximo, AltoNormal + 15);
                this.Label.Position = LabelPosition.Top;
                this.Label.TextAlign = ContentAlignment.BottomLeft;
                this.Label.MinSize = 150;
                this.Label.MaxSize = 0;
                this.Label.Padding = new Padding(0, 0, 0, 5);
                this.Label.SizeType = SizeType.AutoSize;
                this.Label.Font = new Font("Roboto Condensed", 9, FontStyle.Regular);
            }
            this.MinimumSize = new Size(AnchoMinimo, AltoNormal);
            this.Size = new Size(AnchoMinimo, AltoNormal);
            this.AutoSize = true;
            this.BorderStyle = BorderStyle.None;
            this.DropDownStyle = ComboBoxStyle.DropDownList;
            this.AutoCompleteMode = AutoCompleteMode.SuggestAppend;
        }

        private void ComboBoxModel_Appear(object sender, System.EventArgs e)
        {
            // Removing the handler before adding it keeps only one handler attached if Appear
            // fires more than once; the direct call applies the right layout at once.
            this.Parent.Resize -= ComboBoxModel_Resize;
            this.Parent.Resize += ComboBoxModel_Resize;
            ComboBoxModel_Resize(this.Parent, System.EventArgs.Empty);


        }

        private void ComboBoxModel_Resize(object sender, System.EventArgs e)
        {

            if (this.Parent != null)
            {
                // A parent 400 wide or narrower gets the mobile layout, e.g. width 401 gives
                // desktop and 400 gives mobile.
                if (this.Parent.Size.Width > 400)
                {//Normal
                    Iniciar(false);
                }
                else
                {//Móvil
                    Iniciar(true);
                }
            }
        }

        #region Adaptadores
        //En caso del uso repetitivo de alguna propiedad se crearán
        //las líneas onda propiedades las cuales volverán a llamar
        //a sus propias propiedades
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
        #endregion
    }
}
