/*
 * Modify button named btnModificar, with every style setting inherited from ButtomModel.
 */
using Wisej.Web;

namespace BaseControls
{
    public class ButtomModificar : ButtomModel
    {
        public ButtomModificar()
        {
            this.Name = "btnModificar";
            this.Text = "Modificar";
        }
    }
}
