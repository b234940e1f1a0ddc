/*
 * A TextBoxModel whose Valor and SoloLectura read and write Text and ReadOnly directly.
 */
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxLedger : BaseControls.TextBoxModel
    {
        public TextBoxLedger() : base()
        {

        }
        #region "Eventos"

        #endregion

        public string Valor { get { return this.Text; } set { this.Text = value; } }
        public bool EsValido { get; internal set; }
        /// <summary>
        /// Same mapping as the base property, but the setter is internal.
        /// </summary>
        public new bool SoloLectura { get { return this.ReadOnly; } internal set { this.ReadOnly = value; } }
    }
}
