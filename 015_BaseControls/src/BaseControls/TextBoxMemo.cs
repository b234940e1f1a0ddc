/*
 * A TextBoxModel preset with the label Observacion. Its SoloLectura maps to ReadOnly, and its
 * other properties can be set only inside this assembly.
 */
using System;
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxMemo : BaseControls.TextBoxModel
    {
        public TextBoxMemo() : base()
        {
            this.LabelText = "Observacion";
        }

        /// <summary>
        /// Si es de solo lectura
        /// </summary>
        public bool SoloLectura { get { return this.ReadOnly; } internal set { this.ReadOnly = value; } }
        public int LargoMaximo { get; internal set; }
        public bool MultiLine { get; internal set; }
        public Action<Object, EventArgs> Validar { get; internal set; }

        

    }
}
