/*
 * Accept button named btnAceptar, with the shared button style and a check-mark icon.
 */
using Wisej.Web;

namespace BaseControls
{
    public class ButtomAceptar : ButtomModel
    {
        public ButtomAceptar()
        {

            this.Name = "btnAceptar";
            this.Text = "Aceptar";
            this.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/circle-with-check-symbol.svg";
        }
    }
}
