/*
 * A Wisej page where the current user, whether an internal user, a B2B client or a seller, asks
 * for a code by email and then uses it to set a new password. On load it builds the DataFlowPanel
 * form, fills it from EnvironmentHelper according to the role flags, and subscribes a single
 * button handler. That handler branches on the button key to send a code, to verify the code with
 * the new password, or to go back to LoginPage. Both service calls wrap the pressed button in
 * Waiting/WaitingStop and treat the string "OK" as success; any other string is shown to the user
 * as is.
 */
using System;
using Wisej.Web;
using BaseControls;
using SylaVel;
using Wisej.Web.Ext.BingWallpaper;
using Wisej.Web.Design;
using Comunes;

namespace B2B
{
    public class ValidarPage : BaseControls.BasePage
    {
        private System.ComponentModel.IContainer components;
        private Wisej.Web.Ext.BingWallpaper.BingWallpaper bingWallpaper1;
        private Wisej.Web.Panel panelWallpaper;
        private Wisej.Web.TableLayoutPanel tableLayoutPanel1;
        private Wisej.Web.PictureBox picLogo;
        private Wisej.Web.PictureBox pictureBox2;
        private Wisej.Web.FlexLayoutPanel flexLayoutPanel1;
        private DataFlowPanel DF;
        private Wisej.Web.Label lblVersion;

  
        #region Constructor y Dispose
        public ValidarPage()
        {
            this.InitializeComponent();
            this.picLogo.ImageSource = EnvironmentHelper.urlLogo();
            this.lblVersion.Text = Wisej.Web.Application.ProductVersion.Trim();
        }

        public override void Iniciar()
        {
            
        }

        private void LoadPage(object sender, EventArgs e)
        {
            // The string keys given here are the ones the handlers below use to look items up, so
            // renaming one means changing every lookup too.
            DF.Items.Add("EMPRESA", "Empresa", TiposDeControl.Texto).SoloLectura=true;
            DF.Items.Add("NOMBRE", "Nombre", TiposDeControl.Texto).SoloLectura = true;
            DF.Items.Add("CORREO", "eMail", TiposDeControl.Texto).SoloLectura = true;
            DF.Items.Add("BTNCODIGO", "Enviar Código", TiposDeControl.Boton);
            DF.Items.Add("CONTRA1", "Nueva Contraseña", TiposDeControl.Password);
            DF.Items.Add("CONTRA2", "Reingrese Contraseña", TiposDeControl.Password);
            DF.Items.Add("CODIGO", "Código", TiposDeControl.TextoEntero);
            DF.Items.Add("BTNVERIFICA", "Verificar", TiposDeControl.Boton);
            DF.Items.Add("BTNVOLVER", "Volver", TiposDeControl.Boton);
            // Controls are recreated only after every item is added, and before any value is
            // assigned or the email control is cast below.
            DF.ReCrearControles();
            DF.Estado = EstadosPanel.Editando;
            DF.Items["EMPRESA"].Valor = FuncionesComunes.EmpresaActiva;
            // These role checks are separate ifs, not else-ifs, so when several flags are true the
            // later block overwrites CORREO and NOMBRE. For example, a seller flag wins over the
            // internal flag.
            if (EnvironmentHelper.SoyInterno)
            {
                DF.Items["CORREO"].Valor = EnvironmentHelper.Ent.Usuario.EMAIL_;
                DF.Items["NOMBRE"].Valor = "Usuario: " + EnvironmentHelper.Ent.Usuario.NOMBRE_;
            }

            if (EnvironmentHelper.SoyCliente)
            {
                // For clients, the email field stays editable only when the account has no stored
                // mail, so such a client can type an address to receive the code.
                DF.Items["CORREO"].Valor = EnvironmentHelper.Ent.CuentaB2B.MAIL_;
                DF.Items["NOMBRE"].Valor = "Cliente: " + EnvironmentHelper.Ent.CuentaB2B.NOMBRE_;
                ((TextBoxModel)DF.Items["CORREO"].Control).ReadOnly = !string.IsNullOrEmpty(EnvironmentHelper.Ent.CuentaB2B.MAIL_);
            }

            if (EnvironmentHelper.SoyVendedor)
            {
                DF.Items["CORREO"].Valor = EnvironmentHelper.Ent.VendedorB2B.MAIL_;
                DF.Items["NOMBRE"].Valor = "Vendedor: " + EnvironmentHelper.Ent.VendedorB2B.NOMBRE_;
            }
            DF.btnClicked += DF_btnClicked;

        }

        private void DF_btnClicked(string btnName)
        {
            if(btnName=="BTNCODIGO")
            {
                var mail = DF.Items["CORREO"].ValString;
                // An invalid address returns early, before the service is called or the button is
                // put into its waiting state.
                if (!FuncionesComunes.SonMailsValidos(mail))
                {
                    MessageBox.Show("Debera poseer un correo válido para ingresar via web.");
                    return;
                }
                Waiting(DF.Items["BTNCODIGO"].Control);
                var res=EnvironmentHelper.Ent.EnviarCodigo(mail);
                WaitingStop(DF.Items["BTNCODIGO"].Control);
                if (res == "OK")
                {
                    MessageBox.Show("Se envió el codigo a su correo. Por favor ingrese el codigo y haga click en verificar.");
                } else
                {
                    MessageBox.Show(res);
                }
            }
            if(btnName == "BTNVERIFICA")
            {
                var pass = DF.Items["CONTRA1"].ValString;
                var pass2 = DF.Items["CONTRA2"].ValString;
                // The passwords must match, be non-null and have at least six characters, so
                // "abc12" is rejected and "abc123" passes. If both fields are null, the mismatch
                // test is false and the null test rejects them.
                if(pass!=pass2 || pass == null || pass.Length<=5)
                {
                    MessageBox.Show("Debe ingresar una contraseña correcta.");
                    return;
                }
                Waiting(DF.Items["BTNVERIFICA"].Control);
                // The code comes from the integer field, and it is checked together with the new
                // password in a single call.
                var res = EnvironmentHelper.Ent.VerificarCodigo(DF.Items["CODIGO"].ValInt32, pass);
                WaitingStop(DF.Items["BTNVERIFICA"].Control);
                if (res == "OK")
                {
                    MessageBox.Show("Verificación realizada con éxito. Por favor vuelva a iniciar sesión.");
                    // After a successful check the user is sent to LoginPage to sign in again with
                    // the new password.
                    Wisej.Web.Application.MainPage = Program.GetPage("LoginPage");
                }
                else
                    MessageBox.Show(res);
            }
            if (btnName== "BTNVOLVER")
            {
                Wisej.Web.Application.MainPage = Program.GetPage("LoginPage");
            }
        }
        /// <summary>
        /// Disposing components also disposes bingWallpaper1, which was created inside that
        /// container.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion
        #region Código generado por el Diseñador de Wisej

        /// <summary>
        /// The wallpaper panel fills the page and rotates its background every 5000 ms. Inside it,
        /// a five-row table holds the form in row 2, the footer logo in row 3 and the version label
        /// in row 4.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.bingWallpaper1 = new Wisej.Web.Ext.BingWallpaper.BingWallpaper(this.components);
            this.panelWallpaper = new Wisej.Web.Panel();
            this.tableLayoutPanel1 = new Wisej.Web.TableLayoutPanel();
            this.lblVersion = new Wisej.Web.Label();
            this.flexLayoutPanel1 = new Wisej.Web.FlexLayoutPanel();
            this.DF = new BaseControls.DataFlowPanel();
            this.picLogo = new Wisej.Web.PictureBox();
            this.pictureBox2 = new Wisej.Web.PictureBox();
            this.panelWallpaper.SuspendLayout();
            this.tableLayoutPanel1.SuspendLayout();
            this.flexLayoutPanel1.SuspendLayout();
            this.DF.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picLogo)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            this.SuspendLayout();
            // 
            // bingWallpaper1
            // 
            this.bingWallpaper1.Control = this.panelWallpaper;
            this.bingWallpaper1.RotationInterval = 5000;
            // 
            // panelWallpaper
            // 
            this.panelWallpaper.Controls.Add(this.tableLayoutPanel1);
            this.panelWallpaper.Dock = Wisej.Web.DockStyle.Fill;
            this.panelWallpaper.Location = new System.Drawing.Point(0, 0);
            this.panelWallpaper.Name = "panelWallpaper";
            this.panelWallpaper.Size = new System.Drawing.Size(1295, 567);
            this.panelWallpaper.TabIndex = 0;
            this.panelWallpaper.TabStop = true;
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new Wisej.Web.ColumnStyle(Wisej.Web.SizeType.Percentage, 50F));
            this.tableLayoutPanel1.Controls.Add(this.lblVersion, 0, 4);
            this.tableLayoutPanel1.Controls.Add(this.flexLayoutPanel1, 0, 2);
            this.tableLayoutPanel1.Controls.Add(this.pictureBox2, 0, 3);
            this.tableLayoutPanel1.CssStyle = "background: rgb(101,60,68);\r\nbackground: linear-gradient(333deg, rgba(101,60,68,1)" +
    " 0%, rgba(187,171,171,1) 68%, rgba(161,149,135,1) 100%);";
            this.tableLayoutPanel1.Dock = Wisej.Web.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 5;
            this.tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Absolute, 40F));
            this.tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.AutoSize));
            this.tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.AutoSize));
            this.tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Percentage, 35.09F));
            this.tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Absolute, 30F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(1295, 567);
            this.tableLayoutPanel1.TabIndex = 0;
            // 
            // lblVersion
            // 
            this.lblVersion.Anchor = Wisej.Web.AnchorStyles.Top;
            this.lblVersion.AutoSize = true;
            this.lblVersion.BackColor = System.Drawing.Color.FromArgb(200, 182, 222, 221);
            this.lblVersion.ForeColor = System.Drawing.Color.FromName("@appWorkspace");
            this.lblVersion.Location = new System.Drawing.Point(625, 540);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(44, 19);
            this.lblVersion.TabIndex = 4;
            this.lblVersion.Text = "1.0.0.1";
            // 
            // flexLayoutPanel1
            // 
            this.flexLayoutPanel1.Anchor = ((Wisej.Web.AnchorStyles)((Wisej.Web.AnchorStyles.Left | Wisej.Web.AnchorStyles.Right)));
            this.flexLayoutPanel1.AutoSize = true;
            this.flexLayoutPanel1.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.flexLayoutPanel1.Controls.Add(this.DF);
            this.flexLayoutPanel1.HorizontalAlign = Wisej.Web.HorizontalAlignment.Center;
            this.flexLayoutPanel1.LayoutStyle = Wisej.Web.FlexLayoutStyle.Wrap;
            this.flexLayoutPanel1.Location = new System.Drawing.Point(3, 43);
            this.flexLayoutPanel1.Name = "flexLayoutPanel1";
            this.flexLayoutPanel1.Size = new System.Drawing.Size(1289, 158);
            this.flexLayoutPanel1.TabIndex = 1;
            this.flexLayoutPanel1.VerticalAlign = Wisej.Web.VerticalAlignment.Middle;
            // 
            // DF
            // 
            this.DF.Anchor = Wisej.Web.AnchorStyles.None;
            this.DF.AutoSize = true;
            this.DF.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.DF.BackColor = System.Drawing.Color.FromArgb(173, 216, 234);
            this.DF.Controls.Add(this.picLogo);
            this.flexLayoutPanel1.SetFillWeight(this.DF, 1);
            this.DF.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DF.Location = new System.Drawing.Point(421, 3);
            this.DF.MaximumSize = new System.Drawing.Size(450, 550);
            this.DF.MinimumSize = new System.Drawing.Size(360, 152);
            this.DF.Name = "DF";
            this.DF.Padding = new Wisej.Web.Padding(5);
            this.DF.ShowCloseButton = false;
            this.DF.ShowHeader = true;
            this.DF.Size = new System.Drawing.Size(450, 152);
            this.DF.TabIndex = 0;
            this.DF.Text = "Validar datos";
            this.DF.Titulo = "Validar datos";
            // 
            // picLogo
            // 
            this.picLogo.Anchor = Wisej.Web.AnchorStyles.None;
            this.DF.SetFillWeight(this.picLogo, 1);
            this.DF.SetFlowBreak(this.picLogo, true);
            this.picLogo.Location = new System.Drawing.Point(8, 8);
            this.picLogo.Name = "picLogo";
            this.picLogo.Size = new System.Drawing.Size(432, 63);
            this.picLogo.SizeMode = Wisej.Web.PictureBoxSizeMode.Zoom;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Anchor = Wisej.Web.AnchorStyles.None;
            this.pictureBox2.BackColor = System.Drawing.Color.FromArgb(153, 255, 254, 254);
            this.pictureBox2.ImageSource = "Images\\elnofen-logo.png";
            this.pictureBox2.Location = new System.Drawing.Point(528, 344);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Padding = new Wisej.Web.Padding(8);
            this.pictureBox2.Size = new System.Drawing.Size(238, 53);
            this.pictureBox2.SizeMode = Wisej.Web.PictureBoxSizeMode.Zoom;
            // 
            // ValidarPage
            // 
            this.BackColor = System.Drawing.Color.Transparent;
            this.Controls.Add(this.panelWallpaper);
            this.Name = "ValidarPage";
            this.Size = new System.Drawing.Size(1295, 567);
            this.Load += new System.EventHandler(this.LoadPage);
            this.panelWallpaper.ResumeLayout(false);
            this.tableLayoutPanel1.ResumeLayout(false);
            this.tableLayoutPanel1.PerformLayout();
            this.flexLayoutPanel1.ResumeLayout(false);
            this.flexLayoutPanel1.PerformLayout();
            this.DF.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.picLogo)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
