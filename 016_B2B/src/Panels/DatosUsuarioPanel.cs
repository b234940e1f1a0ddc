/*
 * Sets up the user-details panel, running the designer layout before DPResumen rebuilds controls
 * from its four items.
 */
using Wisej.Web;
using BaseControls;

namespace B2B.Panels;

public partial class DatosUsuarioPanel : BasePanel
{
    public DatosUsuarioPanel()
    {
        InitializeComponent();

        // Crear lo controles.
        DPResumen.ReCrearControles();
    }

    public void Iniciar() 
    { 

    }
}
