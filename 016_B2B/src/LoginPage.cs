/*
 * Runs the login screen. The constructor sets the app icon, title and logos, hooks the table's
 * resize handler and clears the fields. On Load, the page fits the alias field to the number of
 * companies, pre-fills fields and the user type from environment variables, and shows only the
 * allowed user types. The login click checks the alias, stores the alias and user-type flags in
 * shared session and EnvironmentHelper state, builds a SQL Server Entorno, then calls the login
 * method for each checked type. The returned status string decides the next main page.
 */
using BaseControls;
using Comunes;
using System;
using Wisej.Hybrid;
using Wisej.Web;
using ComponentTool = Wisej.Web.ComponentTool;

namespace B2B
{
    public partial class LoginPage : BaseControls.BasePage
    {

        /// <summary>
        /// Switches between wide and narrow layouts at 750 px of table width. For example, at 700
        /// px the branding panel is hidden, column 0 becomes AutoSize so it collapses, and the
        /// mobile logo at the top shows instead. At 750 px or more, the percent column and branding
        /// panel come back.
        /// </summary>
        private void TblMain_Resize(object sender, EventArgs e)
        {

            if (tblMain.Width < 750)
            {
                panel1.Visible = false;
                this.tblMain.ColumnStyles[0].SizeType = SizeType.AutoSize;
                picMobile.Visible = true;
            }
            else
            {
                this.tblMain.ColumnStyles[0].SizeType = SizeType.Percent;
                panel1.Visible = true;
                picMobile.Visible = false;
            }
        }
        /// <summary>
        /// InitializeComponent must run first, because every later line uses controls that it
        /// creates.
        /// </summary>
        public LoginPage()
        {
            InitializeComponent();

            Wisej.Web.Application.FavIconSource = EnvironmentHelper.favicon();
            Wisej.Web.Application.Title = EnvironmentHelper.Titulo();

            picLogo.ImageSource = EnvironmentHelper.urlLogo();
            picMobile.ImageSource = EnvironmentHelper.urlLogo();
            lblVersion.Text = Wisej.Web.Application.ProductVersion.Trim();

            tblMain.Resize += TblMain_Resize;

            this.Iniciar();
        }
        /// <summary>
        /// Only clears the alias when more than one company exists. With zero or one, the alias
        /// text is kept, so a default alias placed by LoadPage survives if this runs again.
        /// </summary>
        public override void Iniciar()
        {
            if (EnvironmentHelper.CantidadEmpresas() > 1)
            {
                txtAlias.Text = "";
            }
            txtUsuario.Text = "";
            txtPass.Text = "";
        }
        /// <summary>
        /// The three company-count checks are separate ifs on fresh calls. With zero companies the
        /// panel is retitled and login is disabled, but the alias field keeps its designer
        /// visibility.
        /// </summary>
        private void LoadPage(object sender, EventArgs e)
        {
            if (EnvironmentHelper.CantidadEmpresas() == 0)
            {
                DF.Titulo = "Sin empresas definidas...";
                btnLogin.Enabled = false;
            }
            if (EnvironmentHelper.CantidadEmpresas() == 1)
            {
                txtAlias.Visible = false;
                txtAlias.Text = EnvironmentHelper.DefaultAlias();
            }
            if (EnvironmentHelper.CantidadEmpresas() > 1)
            {
                txtAlias.Visible = true;
            }

            // Only variables that are set override a field. An unset variable leaves the text as
            // it was, even in a hidden alias field.
            string alias = System.Environment.GetEnvironmentVariable("B2Balias");
            string user = System.Environment.GetEnvironmentVariable("B2Buser");
            string pass = System.Environment.GetEnvironmentVariable("B2Bpass");
            if (alias != null) txtAlias.Text = alias;
            if (user != null) txtUsuario.Text = user;
            if (pass != null) txtPass.Text = pass;

            // All three buttons share DF as parent, so checking one unchecks the others. If
            // several user types are allowed, radCli is set last and ends checked. Setting
            // radInt.Checked also fires radInt_CheckedChanged, which relabels the user field.
            radInt.Visible = EnvironmentHelper.AptoInternos();
            radInt.Checked = EnvironmentHelper.AptoInternos();
            radVen.Visible = EnvironmentHelper.AptoVendedores();
            radVen.Checked = EnvironmentHelper.AptoVendedores();
            radCli.Visible = EnvironmentHelper.AptoClientes();
            radCli.Checked = EnvironmentHelper.AptoClientes();
            // Matched case-sensitively. Any value other than the three listed leaves the radio
            // choice from the flags above.
            var tipo = System.Environment.GetEnvironmentVariable("B2Btipo");

            if (tipo != null)
            {
                switch (tipo)
                {
                    case "interno":
                        radInt.Checked = true;
                        break;
                    case "vendedor":
                        radVen.Checked = true;
                        break;
                    case "cliente":
                        radCli.Checked = true;
                        break;

                }
            }

        }

        /// <summary>
        /// Internal users sign in with a user name; the other types are asked for an email.
        /// </summary>
        private void radInt_CheckedChanged(object sender, EventArgs e)
        {
            if (radInt.Checked)
                txtUsuario.LabelText = "Usuario";
            else
                txtUsuario.LabelText = "Correo electrónico";
        }

        private void btnLogin_Click(object sender, EventArgs e)
        {
            // Rejects an unknown alias before Waiting starts, so this return needs no WaitingStop.
            // In a hybrid client a device alert is shown as well.
            if (!EnvironmentHelper.HayAlias(txtAlias.Text))
            {
                if (Device.Valid)
                    Device.Popups.DisplayAlert("hola", "En  mobil!", "Cancel");

                MessageBox.Show("Alias no encontrado.", "Verifique", MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }
            // Every later exit must reach WaitingStop(btnLogin): the incomplete-alias return calls
            // it directly, and the try's finally covers the rest.
            Waiting(btnLogin);

            Application.Session.Alias = txtAlias.Text;

            // Later code reads these shared flags instead of the radio buttons.
            EnvironmentHelper.SoyCliente = radCli.Checked;
            EnvironmentHelper.SoyVendedor = radVen.Checked;
            EnvironmentHelper.SoyInterno = radInt.Checked;

            // Each attempt replaces the previous Entorno with a fresh, not-logged-in SQL Server
            // environment. Its connection values come from EnvironmentHelper, presumably resolved
            // for the alias just stored in the session.
            EnvironmentHelper.Ent = new SylaVel.Entorno(Comunes.FuncionesComunes.EMotores.tSQLServer)
            {
                EntornoUnico = true,
                Server = EnvironmentHelper.GetServer(),
                Port = EnvironmentHelper.GetPort(),
                Base = EnvironmentHelper.GetBase(),
                User = EnvironmentHelper.GetUser(),
                Pass = EnvironmentHelper.GetPass(),
                Version = Wisej.Web.Application.ProductVersion,
                ArchLog = Comunes.FuncionesComunes.LOCAL_PATH + "MELVAZA.LOG",
                ModoServer = true,
                Logueado = false,
                Motor = FuncionesComunes.EMotores.tSQLServer
            };

            // A known alias without a server or database can't connect. The alias, server and base
            // are logged, then the attempt is aborted.
            if (string.IsNullOrEmpty(EnvironmentHelper.Ent.Server) || string.IsNullOrEmpty(EnvironmentHelper.Ent.Base))
            {
                MyLogger.logger.Warning("Alias {mal_alias} con datos incompletos: {mal_server}:{mal_base}", Application.Session.Alias, EnvironmentHelper.Ent.Server, EnvironmentHelper.Ent.Base);
                MessageBox.Show("Alias no valido.", "Verifique", MessageBoxButtons.OK, MessageBoxIcon.Error);

                WaitingStop(btnLogin);
                return;
            }


            // Each user-type block runs on its own flag. Status "OK" opens MainNavPage,
            // "PIDE_CLAVE" or "VALIDAR" opens ValidarPage, and any other value shows a credentials
            // error.
            try
            {
                if (EnvironmentHelper.SoyCliente)
                {
                    EnvironmentHelper.Ent.QueTipoSoy = Comunes.FuncionesComunes.ETiposDeUsuarios.eCliente;
                    Application.Session.LoginEstado = EnvironmentHelper.Ent.SetCliente(txtUsuario.Text, txtPass.Text, false);
                    if (Application.Session.LoginEstado == "OK")
                    {
                        Application.MainPage = Program.GetPage("MainNavPage");
                    }
                    else if (Application.Session.LoginEstado == "PIDE_CLAVE" || Application.Session.LoginEstado == "VALIDAR")
                        Application.MainPage = Program.GetPage("ValidarPage");
                    else
                        MessageBox.Show("Credenciales no validas.", "Verifique", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                if (EnvironmentHelper.SoyVendedor)
                {
                    EnvironmentHelper.Ent.QueTipoSoy = Comunes.FuncionesComunes.ETiposDeUsuarios.eVendedor;
                    Application.Session.LoginEstado = EnvironmentHelper.Ent.SetVendedor(txtUsuario.Text, txtPass.Text, false);
                    if (Application.Session.LoginEstado == "OK")
                    {
                        Application.MainPage = Program.GetPage("MainNavPage");
                    }
                    else if (Application.Session.LoginEstado == "PIDE_CLAVE" || Application.Session.LoginEstado == "VALIDAR")
                        Application.MainPage = Program.GetPage("ValidarPage");
                    else
                        MessageBox.Show("Credenciales no validas.", "Verifique", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }

                if (EnvironmentHelper.SoyInterno)
                {
                    EnvironmentHelper.Ent.QueTipoSoy = Comunes.FuncionesComunes.ETiposDeUsuarios.eInterno;
                    // For internal users, the typed name and password are first stored on
                    // Ent.Usuario, and SetUser then reads them from there.
                    EnvironmentHelper.Ent.Usuario.LOGIN_ = txtUsuario.Text;
                    EnvironmentHelper.Ent.Usuario.URL_ = txtPass.Text;
                    Application.Session.LoginEstado = EnvironmentHelper.Ent.SetUser(EnvironmentHelper.Ent.Usuario.LOGIN_, EnvironmentHelper.Ent.Usuario.URL_, false);
                    if (Application.Session.LoginEstado == "OK")
                    {
                        Application.MainPage = Program.GetPage("MainNavPage");
                    }
                    else if (Application.Session.LoginEstado == "PIDE_CLAVE" || Application.Session.LoginEstado == "VALIDAR")
                        Application.MainPage = Program.GetPage("ValidarPage");
                    else
                        MessageBox.Show("Credenciales no validas.", "Verifique", MessageBoxButtons.OK, MessageBoxIcon.Error);

                }

            }
            catch (System.Exception ex)
            {
                // Logs the exception and shows its message to the user; the finally below ends the
                // waiting state in every case.
                MyLogger.logger.Error(ex, "Error al ingresar");
                MessageBox.Show("Error al ingresar." + ex.Message, "Error.", MessageBoxButtons.OK, MessageBoxIcon.Error);


            }
            finally
            {
                WaitingStop(btnLogin);
            }

        }
    }
}
