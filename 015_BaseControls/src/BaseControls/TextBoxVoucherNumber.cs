using Wisej.Web;

namespace BaseControls
{
    /// <summary>
    /// Voucher number box. TextoAGrabar is the raw text to be saved.
    /// </summary>
    public class TextBoxVoucherNumber : TextBoxModel
    {
        public TextBoxVoucherNumber() : base()
        {
        }

        #region "Propiedades"
        /// <summary>
        /// La propiedad que retorna es el contenido de la caja de texto.
        /// </summary>
        public string TextoAGrabar { get { return this.Text; } set { this.Text = value; } }
        /// <summary>
        /// La propiedad que retorna si es de solo lectura
        /// </summary>
        public bool SoloLectura { get { return this.ReadOnly; } internal set { this.ReadOnly = value; } }
        #endregion


    }
}
