/*
 * Cancel button named btnCancelar, with the shared button style and no icon.
 */
using Wisej.Web;

namespace BaseControls
{
    public class ButtomCancelar : ButtomModel
    {
        public ButtomCancelar()
        {

            this.Name = "btnCancelar";
            this.Text = "Cancelar";
        }
    }
}
