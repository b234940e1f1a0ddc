using BaseControls;
using Wisej.Web;

namespace B2B.Panels
{
    /// <summary>
    /// Start screen of the portal (use case HOME-B2B): greets the signed-in company.
    /// </summary>
    public class HomePanel : BasePanel
    {
        private Label lblBienvenida;

        public HomePanel()
        {
            lblBienvenida = new Label { Name = "lblBienvenida", Dock = DockStyle.Top, AutoSize = true };
            Controls.Add(lblBienvenida);
            Name = "HomePanel";
        }

        public override void Iniciar()
        {
            lblBienvenida.Text = "Bienvenido a " + EnvironmentHelper.Ent.Empresa.NOMBRE_;
        }
    }
}
