using System.Drawing;
using Wisej.Web;

namespace B2B
{
    partial class LoginPage
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LoginPage));
            Wisej.Web.ComponentTool componentTool1 = new Wisej.Web.ComponentTool();
            Wisej.Web.ComponentTool componentTool2 = new Wisej.Web.ComponentTool();
            Wisej.Web.ComponentTool componentTool3 = new Wisej.Web.ComponentTool();
            this.lblVersion = new Wisej.Web.Label();
            this.DF = new BaseControls.DataFlowPanel();
            this.txtAlias = new BaseControls.TextBoxModel();
            this.txtUsuario = new BaseControls.TextBoxModel();
            this.txtPass = new BaseControls.TextBoxModel();
            this.radCli = new Wisej.Web.RadioButton();
            this.radVen = new Wisej.Web.RadioButton();
            this.radInt = new Wisej.Web.RadioButton();
            this.btnLogin = new Wisej.Web.Button();
            this.lblTitulo = new Wisej.Web.Label();
            this.pictureBox2 = new Wisej.Web.PictureBox();
            this.picLogo = new Wisej.Web.PictureBox();
            this.lblHola = new Wisej.Web.Label();
            this.tblMain = new Wisej.Web.TableLayoutPanel();
            this.picMobile = new Wisej.Web.PictureBox();
            this.panel1 = new Wisej.Web.Panel();
            this.DF.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLogo)).BeginInit();
            this.tblMain.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picMobile)).BeginInit();
            this.panel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // lblVersion
            // 
            this.lblVersion.Anchor = ((Wisej.Web.AnchorStyles)((Wisej.Web.AnchorStyles.Left | Wisej.Web.AnchorStyles.Right)));
            this.lblVersion.AutoSize = true;
            this.lblVersion.BackColor = System.Drawing.Color.FromArgb(200, 182, 222, 221);
            this.lblVersion.ForeColor = System.Drawing.Color.FromName("@appWorkspace");
            this.lblVersion.Location = new System.Drawing.Point(568, 417);
            this.lblVersion.MaximumSize = new System.Drawing.Size(450, 0);
            this.lblVersion.Name = "lblVersion";
            this.lblVersion.Size = new System.Drawing.Size(450, 19);
            this.lblVersion.TabIndex = 4;
            this.lblVersion.Text = "1.0.0.1";
            this.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // DF
            // 
            this.DF.AutoSize = true;
            this.DF.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.DF.BackColor = System.Drawing.Color.AliceBlue;
            this.DF.Controls.Add(this.txtAlias);
            this.DF.Controls.Add(this.txtUsuario);
            this.DF.Controls.Add(this.txtPass);
            this.DF.Controls.Add(this.radCli);
            this.DF.Controls.Add(this.radVen);
            this.DF.Controls.Add(this.radInt);
            this.DF.Controls.Add(this.btnLogin);
            this.DF.Dock = Wisej.Web.DockStyle.Fill;
            this.DF.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DF.Location = new System.Drawing.Point(568, 33);
            this.DF.MaximumSize = new System.Drawing.Size(450, 550);
            this.DF.MinimumSize = new System.Drawing.Size(300, 152);
            this.DF.Name = "DF";
            this.DF.Padding = new Wisej.Web.Padding(5);
            this.DF.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("DF.ResponsiveProfiles"))));
            this.DF.ShowCloseButton = false;
            this.DF.ShowHeader = true;
            this.DF.Size = new System.Drawing.Size(450, 323);
            this.DF.TabIndex = 0;
            this.DF.Text = "Inicio de Sesion";
            this.DF.Titulo = "Inicio de Sesion";
            // 
            // txtAlias
            // 
            this.DF.SetFillWeight(this.txtAlias, 1);
            this.txtAlias.Label.Font = new System.Drawing.Font("Roboto Condensed", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point);
            this.txtAlias.Label.MaxSize = 200;
            this.txtAlias.Label.MinSize = 100;
            this.txtAlias.Label.Position = Wisej.Web.LabelPosition.Left;
            this.txtAlias.Label.Size = 150;
            this.txtAlias.Label.SizeType = Wisej.Web.SizeType.Absolute;
            this.txtAlias.Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.txtAlias.LabelText = "Alias de Empresa";
            this.txtAlias.Location = new System.Drawing.Point(8, 8);
            this.txtAlias.Name = "txtAlias";
            this.txtAlias.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("txtAlias.ResponsiveProfiles"))));
            this.txtAlias.Size = new System.Drawing.Size(432, 30);
            this.txtAlias.TabIndex = 0;
            componentTool1.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/city-buildings-silhouette.svg";
            componentTool1.Position = Wisej.Web.LeftRightAlignment.Left;
            this.txtAlias.Tools.AddRange(new Wisej.Web.ComponentTool[] {
            componentTool1});
            // 
            // txtUsuario
            // 
            this.DF.SetFillWeight(this.txtUsuario, 1);
            this.txtUsuario.Label.Font = new System.Drawing.Font("Roboto Condensed", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point);
            this.txtUsuario.Label.MaxSize = 200;
            this.txtUsuario.Label.MinSize = 100;
            this.txtUsuario.Label.Position = Wisej.Web.LabelPosition.Left;
            this.txtUsuario.Label.Size = 150;
            this.txtUsuario.Label.SizeType = Wisej.Web.SizeType.Absolute;
            this.txtUsuario.Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.txtUsuario.LabelText = "Correo Electronico";
            this.txtUsuario.Location = new System.Drawing.Point(8, 44);
            this.txtUsuario.Name = "txtUsuario";
            this.txtUsuario.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("txtUsuario.ResponsiveProfiles"))));
            this.txtUsuario.Size = new System.Drawing.Size(432, 30);
            this.txtUsuario.TabIndex = 1;
            componentTool2.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/user-shape.svg";
            componentTool2.Position = Wisej.Web.LeftRightAlignment.Left;
            this.txtUsuario.Tools.AddRange(new Wisej.Web.ComponentTool[] {
            componentTool2});
            // 
            // txtPass
            // 
            this.DF.SetFillWeight(this.txtPass, 1);
            this.txtPass.InputType.Type = Wisej.Web.TextBoxType.Password;
            this.txtPass.Label.Font = new System.Drawing.Font("Roboto Condensed", 11F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point);
            this.txtPass.Label.MaxSize = 200;
            this.txtPass.Label.MinSize = 100;
            this.txtPass.Label.Position = Wisej.Web.LabelPosition.Left;
            this.txtPass.Label.Size = 150;
            this.txtPass.Label.SizeType = Wisej.Web.SizeType.Absolute;
            this.txtPass.Label.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.txtPass.LabelText = "Contraseña";
            this.txtPass.Location = new System.Drawing.Point(8, 80);
            this.txtPass.Name = "txtPass";
            this.txtPass.PasswordChar = '*';
            this.txtPass.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("txtPass.ResponsiveProfiles"))));
            this.txtPass.Size = new System.Drawing.Size(432, 30);
            this.txtPass.TabIndex = 2;
            componentTool3.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/key-fill.svg";
            componentTool3.Position = Wisej.Web.LeftRightAlignment.Left;
            this.txtPass.Tools.AddRange(new Wisej.Web.ComponentTool[] {
            componentTool3});
            // 
            // radCli
            // 
            this.radCli.AutoSize = false;
            this.radCli.Checked = true;
            this.radCli.Location = new System.Drawing.Point(8, 116);
            this.radCli.MinimumSize = new System.Drawing.Size(100, 30);
            this.radCli.Name = "radCli";
            this.radCli.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("radCli.ResponsiveProfiles"))));
            this.radCli.Size = new System.Drawing.Size(100, 30);
            this.radCli.TabIndex = 3;
            this.radCli.TabStop = true;
            this.radCli.Text = "Soy Cliente";
            // 
            // radVen
            // 
            this.radVen.AutoSize = false;
            this.DF.SetFillWeight(this.radVen, 1);
            this.radVen.Location = new System.Drawing.Point(114, 116);
            this.radVen.MinimumSize = new System.Drawing.Size(100, 30);
            this.radVen.Name = "radVen";
            this.radVen.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("radVen.ResponsiveProfiles"))));
            this.radVen.Size = new System.Drawing.Size(220, 30);
            this.radVen.TabIndex = 4;
            this.radVen.Text = "Soy Vendedor";
            // 
            // radInt
            // 
            this.radInt.AutoSize = false;
            this.radInt.Location = new System.Drawing.Point(340, 116);
            this.radInt.MinimumSize = new System.Drawing.Size(100, 30);
            this.radInt.Name = "radInt";
            this.radInt.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("radInt.ResponsiveProfiles"))));
            this.radInt.Size = new System.Drawing.Size(100, 30);
            this.radInt.TabIndex = 5;
            this.radInt.Text = "Soy Interno";
            this.radInt.CheckedChanged += new System.EventHandler(this.radInt_CheckedChanged);
            // 
            // btnLogin
            // 
            this.btnLogin.Anchor = Wisej.Web.AnchorStyles.Top;
            this.DF.SetFillWeight(this.btnLogin, 1);
            this.btnLogin.Font = new System.Drawing.Font("default", 18F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel);
            this.btnLogin.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.btnLogin.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/key.svg";
            this.btnLogin.Location = new System.Drawing.Point(8, 152);
            this.btnLogin.MinimumSize = new System.Drawing.Size(300, 40);
            this.btnLogin.Name = "btnLogin";
            this.btnLogin.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("btnLogin.ResponsiveProfiles"))));
            this.btnLogin.Size = new System.Drawing.Size(432, 40);
            this.btnLogin.TabIndex = 6;
            this.btnLogin.Text = "Ingresar";
            this.btnLogin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.btnLogin.Click += new System.EventHandler(this.btnLogin_Click);
            // 
            // lblTitulo
            // 
            this.lblTitulo.Anchor = Wisej.Web.AnchorStyles.None;
            this.lblTitulo.AutoSize = true;
            this.lblTitulo.Font = new System.Drawing.Font("windowTitle", 30F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel);
            this.lblTitulo.Location = new System.Drawing.Point(30, 168);
            this.lblTitulo.MinimumSize = new System.Drawing.Size(340, 0);
            this.lblTitulo.Name = "lblTitulo";
            this.lblTitulo.Size = new System.Drawing.Size(340, 40);
            this.lblTitulo.TabIndex = 0;
            this.lblTitulo.Text = "Bienvenido";
            this.lblTitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Anchor = ((Wisej.Web.AnchorStyles)(((Wisej.Web.AnchorStyles.Bottom | Wisej.Web.AnchorStyles.Left) | Wisej.Web.AnchorStyles.Right)));
            this.pictureBox2.BackColor = System.Drawing.Color.FromArgb(153, 255, 254, 254);
            this.pictureBox2.ImageSource = "Images\\elnofen-logo.png";
            this.pictureBox2.Location = new System.Drawing.Point(568, 362);
            this.pictureBox2.MaximumSize = new System.Drawing.Size(450, 0);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Padding = new Wisej.Web.Padding(8);
            this.pictureBox2.Size = new System.Drawing.Size(450, 49);
            this.pictureBox2.SizeMode = Wisej.Web.PictureBoxSizeMode.Zoom;
            // 
            // picLogo
            // 
            this.picLogo.Anchor = Wisej.Web.AnchorStyles.None;
            this.picLogo.ImageSource = "Images\\sabio-logo.png";
            this.picLogo.Location = new System.Drawing.Point(30, 22);
            this.picLogo.MaximumSize = new System.Drawing.Size(450, 550);
            this.picLogo.MinimumSize = new System.Drawing.Size(340, 50);
            this.picLogo.Name = "picLogo";
            this.picLogo.Size = new System.Drawing.Size(340, 140);
            this.picLogo.SizeMode = Wisej.Web.PictureBoxSizeMode.Zoom;
            // 
            // lblHola
            // 
            this.lblHola.Anchor = Wisej.Web.AnchorStyles.None;
            this.lblHola.Font = new System.Drawing.Font("default", 20F, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Pixel);
            this.lblHola.Location = new System.Drawing.Point(30, 214);
            this.lblHola.MinimumSize = new System.Drawing.Size(340, 0);
            this.lblHola.Name = "lblHola";
            this.lblHola.Size = new System.Drawing.Size(340, 94);
            this.lblHola.TabIndex = 7;
            this.lblHola.Text = "Nos alegra verte nuevamente. \r\nIngresa tus datos de logueo para volver a tu menú principal.";
            // 
            // tblMain
            // 
            this.tblMain.ColumnCount = 2;
            this.tblMain.ColumnStyles.Add(new Wisej.Web.ColumnStyle(Wisej.Web.SizeType.Percent, 50F));
            this.tblMain.ColumnStyles.Add(new Wisej.Web.ColumnStyle(Wisej.Web.SizeType.Percent, 50F));
            this.tblMain.Controls.Add(this.picMobile, 1, 0);
            this.tblMain.Controls.Add(this.pictureBox2, 1, 2);
            this.tblMain.Controls.Add(this.lblVersion, 1, 3);
            this.tblMain.Controls.Add(this.panel1, 0, 1);
            this.tblMain.Controls.Add(this.DF, 1, 1);
            this.tblMain.CssStyle = "background: rgb(2,0,36);\r\nbackground: linear-gradient(90deg, rgba(2,0,36,1) 0%, rgba(9,9,121,1) 28%, rgba(0,212,255,1) 100%);\r\n";
            this.tblMain.Dock = Wisej.Web.DockStyle.Fill;
            this.tblMain.Location = new System.Drawing.Point(0, 0);
            this.tblMain.Name = "tblMain";
            this.tblMain.RowCount = 5;
            this.tblMain.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Percent, 20F));
            this.tblMain.RowStyles.Add(new Wisej.Web.RowStyle());
            this.tblMain.RowStyles.Add(new Wisej.Web.RowStyle());
            this.tblMain.RowStyles.Add(new Wisej.Web.RowStyle());
            this.tblMain.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Percent, 80F));
            this.tblMain.Size = new System.Drawing.Size(1130, 561);
            this.tblMain.TabIndex = 9;
            // 
            // picMobile
            // 
            this.picMobile.Dock = Wisej.Web.DockStyle.Fill;
            this.picMobile.Location = new System.Drawing.Point(568, 3);
            this.picMobile.MaximumSize = new System.Drawing.Size(450, 0);
            this.picMobile.MinimumSize = new System.Drawing.Size(0, 40);
            this.picMobile.Name = "picMobile";
            this.picMobile.Size = new System.Drawing.Size(450, 40);
            this.picMobile.SizeMode = Wisej.Web.PictureBoxSizeMode.Zoom;
            this.picMobile.Visible = false;
            // 
            // panel1
            // 
            this.panel1.Anchor = Wisej.Web.AnchorStyles.Right;
            this.panel1.BackColor = System.Drawing.Color.FromName("@controlLight");
            this.panel1.Controls.Add(this.picLogo);
            this.panel1.Controls.Add(this.lblTitulo);
            this.panel1.Controls.Add(this.lblHola);
            this.panel1.Location = new System.Drawing.Point(152, 33);
            this.panel1.MinimumSize = new System.Drawing.Size(360, 0);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(410, 323);
            this.panel1.TabIndex = 9;
            // 
            // LoginPage
            // 
            this.AutoScroll = true;
            this.BackColor = System.Drawing.Color.FromName("@focusShadow");
            this.Controls.Add(this.tblMain);
            this.Name = "LoginPage";
            this.Size = new System.Drawing.Size(1130, 561);
            this.Load += new System.EventHandler(this.LoadPage);
            this.DF.ResumeLayout(false);
            this.DF.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.picLogo)).EndInit();
            this.tblMain.ResumeLayout(false);
            this.tblMain.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.picMobile)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            this.ResumeLayout(false);

        }

        private Wisej.Web.Button btnLogin;
        private Wisej.Web.PictureBox picLogo;
        private Wisej.Web.PictureBox pictureBox2;
        private Wisej.Web.Label lblTitulo;
        private BaseControls.DataFlowPanel DF;
        private BaseControls.TextBoxModel txtUsuario;
        private BaseControls.TextBoxModel txtPass;
        private Wisej.Web.RadioButton radCli;
        private Wisej.Web.RadioButton radVen;
        private Wisej.Web.RadioButton radInt;
        private BaseControls.TextBoxModel txtAlias;
        private Wisej.Web.Label lblVersion;
        private Wisej.Web.Label lblHola;
        private Wisej.Web.TableLayoutPanel tblMain;
        private Wisej.Web.Panel panel1;
        private Wisej.Web.PictureBox picMobile;
    }
}
