/*
 * Delete button named btnEliminar, with every style setting inherited from ButtomModel.
 */
using Wisej.Web;

namespace BaseControls
{
    public class ButtomEliminar : ButtomModel
    {
        public ButtomEliminar()
        {

            this.Name = "btnEliminar";
            this.Text = "Eliminar";
        }
    }
}
