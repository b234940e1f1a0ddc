/*
 * Print button named btnImprimir, with every style setting inherited from ButtomModel.
 */
using Wisej.Web;

namespace BaseControls
{
    public class ButtomImprimir : ButtomModel
    {
        public ButtomImprimir()
        {
            this.Name = "btnImprimir";
            this.Text = "Imprimir";
        }

    }
}
