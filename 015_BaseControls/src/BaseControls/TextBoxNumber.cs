/*
 * A right-aligned numeric TextBoxModel with narrower width limits and a decimal Valor.
 */
using Comunes;
using System;
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxNumber : TextBoxModel
    {
        public TextBoxNumber() : base()
        {

            this.TextAlign = Wisej.Web.HorizontalAlignment.Right;
            this.InputType.Type = TextBoxType.Number;
            // These are set after the base constructor's Iniciar has run, so they apply once the
            // control appears.
            AnchoMinimo = 250;
            AnchoMaximo = 320;
        }
        #region "Eventos"

        #endregion

        /// <summary>
        /// The setter turns commas into points, so 12,5 is written as "12.5".
        /// </summary>
        public decimal Valor { get { return this.Text.NNDecimal(); } set { this.Text = value.NNString().Replace(",", "."); } }
        public TiposDePresentacion Presentacion { get; internal set; }
        public Action<Object, EventArgs> Validar { get; internal set; }
    }
}
