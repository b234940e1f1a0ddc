/*
 * A TextBoxModel exposing its Text as Valor and ReadOnly as SoloLectura. EsValido and Validar can
 * be set only inside this assembly.
 */
using System;
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxTaxNumber : TextBoxModel
    {
        public TextBoxTaxNumber() : base()
        {

        }
        #region "Eventos"
        #endregion

        #region "Propiedades"
        public string Valor { get { return this.Text; } set { this.Text = value; } }
        public bool EsValido { get; internal set; }
        public bool SoloLectura { get { return this.ReadOnly; } internal set { this.ReadOnly = value; } }
        public Action<Object, EventArgs> Validar { get; internal set; }
        #endregion
    }
}
