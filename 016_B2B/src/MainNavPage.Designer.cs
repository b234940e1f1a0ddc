namespace B2B
{
    partial class MainNavPage
    {
        private System.ComponentModel.IContainer components;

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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(MainNavPage));
            this.toolBarMain = new Wisej.Web.ToolBar();
            this.mnuEmpresa = new Wisej.Web.ToolBarButton();
            this.mnuOpciones = new Wisej.Web.ToolBarButton();
            this.cmUser = new Wisej.Web.ContextMenu(this.components);
            this.mnuDatos = new Wisej.Web.MenuItem();
            this.mnuCambiarClave = new Wisej.Web.MenuItem();
            this.mnuSalir = new Wisej.Web.MenuItem();
            this.panelMain = new Wisej.Web.FlexLayoutPanel();
            this.tabMain = new Wisej.Web.TabControl();
            this.animationIn = new Wisej.Web.Animation(this.components);
            this.navBarMain = new Wisej.Web.Ext.NavigationBar.NavigationBar();
            this.navigationBarHome = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarVentas = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarWeatherForecast = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.menuItem1 = new Wisej.Web.MenuItem();
            this.menuItem2 = new Wisej.Web.MenuItem();
            this.menuItem3 = new Wisej.Web.MenuItem();
            this.animationOut = new Wisej.Web.Animation(this.components);
            this.animationPanel = new Wisej.Web.Animation(this.components);
            this.navigationBarItem2 = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarItem6 = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarItem1 = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarItem5 = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarItem4 = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.navigationBarItem3 = new Wisej.Web.Ext.NavigationBar.NavigationBarItem();
            this.panelMain.SuspendLayout();
            this.SuspendLayout();
            // 
            // toolBarMain
            // 
            this.toolBarMain.Buttons.AddRange(new Wisej.Web.ToolBarButton[] {
            this.mnuEmpresa,
            this.mnuOpciones});
            this.toolBarMain.Font = new System.Drawing.Font("default", 17F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel);
            this.toolBarMain.Location = new System.Drawing.Point(0, 0);
            this.toolBarMain.Name = "toolBarMain";
            this.toolBarMain.Size = new System.Drawing.Size(1130, 32);
            this.toolBarMain.TabIndex = 0;
            this.toolBarMain.TabStop = false;
            this.toolBarMain.TextAlign = Wisej.Web.ToolBarTextAlign.Right;
            // 
            // mnuEmpresa
            // 
            this.mnuEmpresa.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/menu-button.svg";
            this.mnuEmpresa.Name = "mnuEmpresa";
            this.mnuEmpresa.SizeMode = Wisej.Web.ToolBarButtonSizeMode.Auto;
            this.mnuEmpresa.Text = "Empresa SA";
            this.mnuEmpresa.Click += new System.EventHandler(this.buttonCollapse_Click);
            // 
            // mnuOpciones
            // 
            this.mnuOpciones.DropDownMenu = this.cmUser;
            this.mnuOpciones.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/show-more-button-with-three-dots.svg";
            this.mnuOpciones.Name = "mnuOpciones";
            // 
            // cmUser
            // 
            this.cmUser.MenuItems.AddRange(new Wisej.Web.MenuItem[] {
            this.mnuDatos,
            this.mnuCambiarClave,
            this.mnuSalir});
            this.cmUser.Name = "cmUser";
            // 
            // mnuDatos
            // 
            this.mnuDatos.IconSource = "resource.wx/Wisej.Ext.MaterialDesign/round-info-button.svg";
            this.mnuDatos.Index = 0;
            this.mnuDatos.Name = "mnuDatos";
            this.mnuDatos.Tag = "DATOS-B2B";
            this.mnuDatos.Text = "Datos";
            this.mnuDatos.Click += new System.EventHandler(this.Btn_Click);
            // 
            // mnuCambiarClave
            // 
            this.mnuCambiarClave.IconSource = "resource.wx/Wisej.Ext.BootstrapIcons/key-fill.svg";
            this.mnuCambiarClave.Index = 1;
            this.mnuCambiarClave.Name = "mnuCambiarClave";
            this.mnuCambiarClave.Text = "Cambiar clave";
            this.mnuCambiarClave.Click += new System.EventHandler(this.CambiarClave);
            // 
            // mnuSalir
            // 
            this.mnuSalir.IconSource = "resource.wx/Wisej.Ext.BootstrapIcons/arrow-left-square.svg";
            this.mnuSalir.Index = 2;
            this.mnuSalir.Name = "mnuSalir";
            this.mnuSalir.Text = "Cerrar sesión";
            this.mnuSalir.Click += new System.EventHandler(this.CerrarSesion);
            // 
            // panelMain
            // 
            this.panelMain.AutoScroll = true;
            this.panelMain.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.panelMain.BackgroundImageLayout = Wisej.Web.ImageLayout.OriginalSize;
            this.panelMain.BorderStyle = Wisej.Web.BorderStyle.Solid;
            this.panelMain.Controls.Add(this.tabMain);
            this.panelMain.Dock = Wisej.Web.DockStyle.Fill;
            this.panelMain.Location = new System.Drawing.Point(235, 32);
            this.panelMain.Name = "panelMain";
            this.panelMain.Size = new System.Drawing.Size(895, 482);
            this.panelMain.TabIndex = 2;
            // 
            // tabMain
            // 
            this.tabMain.Dock = Wisej.Web.DockStyle.Fill;
            this.tabMain.Location = new System.Drawing.Point(0, 0);
            this.tabMain.Name = "tabMain";
            this.tabMain.PageInsets = new Wisej.Web.Padding(0, -1, 0, 0);
            this.tabMain.Size = new System.Drawing.Size(893, 480);
            this.tabMain.TabIndex = 0;
            // 
            // navBarMain
            // 
            this.animationIn.GetAnimation(this.navBarMain).Duration = 300;
            this.animationIn.GetAnimation(this.navBarMain).Event = "appear";
            this.animationIn.GetAnimation(this.navBarMain).Name = "slideLeftIn";
            this.animationIn.GetAnimation(this.navBarMain).Timing = Wisej.Web.AnimationTiming.Ease;
            this.animationOut.GetAnimation(this.navBarMain).Duration = 300;
            this.animationOut.GetAnimation(this.navBarMain).Event = "disappear";
            this.animationOut.GetAnimation(this.navBarMain).Name = "slideLeftOut";
            this.animationOut.GetAnimation(this.navBarMain).Timing = Wisej.Web.AnimationTiming.Ease;
            this.navBarMain.Dock = Wisej.Web.DockStyle.Left;
            this.navBarMain.Indentation = 22;
            this.navBarMain.ItemHeight = 35;
            this.navBarMain.Items.AddRange(new Wisej.Web.Ext.NavigationBar.NavigationBarItem[] {
            this.navigationBarHome,
            this.navigationBarVentas,
            this.navigationBarWeatherForecast});
            this.navBarMain.Location = new System.Drawing.Point(0, 32);
            this.navBarMain.Logo = "resource.wx/Wisej.Ext.BootstrapIcons/apple.svg";
            this.navBarMain.Name = "navBarMain";
            this.navBarMain.ResizableEdges = Wisej.Web.AnchorStyles.Right;
            this.navBarMain.ShowHeader = false;
            this.navBarMain.Size = new System.Drawing.Size(235, 482);
            this.navBarMain.TabIndex = 0;
            this.navBarMain.Text = "B2B App";
            this.navBarMain.UserAvatar = "resource.wx/Wisej.Ext.MaterialDesign/user-shape.svg";
            this.navBarMain.UserName = "Pepe";
            this.navBarMain.UserStatus = "online";
            this.navBarMain.SelectedItemChanged += new System.EventHandler(this.navigationBar_SelectedItemChanged);
            this.navBarMain.PanelCollapsed += new System.EventHandler(this.navigationBar_PanelCollapsed);
            // 
            // navigationBarHome
            // 
            this.navigationBarHome.Icon = "resource.wx/Wisej.Ext.BootstrapIcons/house-door-fill.svg";
            this.navigationBarHome.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarHome.Name = "navigationBarHome";
            this.navigationBarHome.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("navigationBarHome.ResponsiveProfiles"))));
            this.navigationBarHome.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("navigationBarHome.ResponsiveProfiles1"))));
            this.navigationBarHome.Tag = "HomePanel";
            this.navigationBarHome.Text = "Home";
            // 
            // navigationBarVentas
            // 
            this.navigationBarVentas.Expanded = true;
            this.navigationBarVentas.Icon = "resource.wx/Wisej.Ext.BootstrapIcons/chevron-double-right.svg";
            this.navigationBarVentas.InfoText = "1";
            this.navigationBarVentas.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarVentas.Name = "navigationBarVentas";
            this.navigationBarVentas.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("navigationBarVentas.ResponsiveProfiles"))));
            this.navigationBarVentas.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("navigationBarVentas.ResponsiveProfiles1"))));
            this.navigationBarVentas.Tag = "CounterPanel";
            this.navigationBarVentas.Text = "Ventas";
            // 
            // navigationBarWeatherForecast
            // 
            this.navigationBarWeatherForecast.Icon = "resource.wx/Wisej.Ext.BootstrapIcons/bookmark.svg";
            this.navigationBarWeatherForecast.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarWeatherForecast.Name = "navigationBarWeatherForecast";
            this.navigationBarWeatherForecast.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("navigationBarWeatherForecast.ResponsiveProfiles"))));
            this.navigationBarWeatherForecast.ResponsiveProfiles.Add(((Wisej.Base.ResponsiveProfile)(resources.GetObject("navigationBarWeatherForecast.ResponsiveProfiles1"))));
            this.navigationBarWeatherForecast.Tag = "WeatherForecastPanel";
            this.navigationBarWeatherForecast.Text = "Wheather Forecast";
            // 
            // menuItem1
            // 
            this.menuItem1.Index = -1;
            this.menuItem1.MenuItems.AddRange(new Wisej.Web.MenuItem[] {
            this.menuItem2,
            this.menuItem3});
            this.menuItem1.Name = "menuItem1";
            this.menuItem1.Text = "menuItem1";
            // 
            // menuItem2
            // 
            this.menuItem2.Index = 0;
            this.menuItem2.Name = "menuItem2";
            this.menuItem2.Text = "menuItem2";
            // 
            // menuItem3
            // 
            this.menuItem3.Index = 1;
            this.menuItem3.Name = "menuItem3";
            this.menuItem3.Text = "menuItem3";
            // 
            // navigationBarItem2
            // 
            this.navigationBarItem2.Icon = "resource.wx/Wisej.Ext.MaterialDesign/add-to-queue-button.svg";
            this.navigationBarItem2.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarItem2.Name = "navigationBarItem2";
            this.navigationBarItem2.Text = "Gestion Comprobantes";
            // 
            // navigationBarItem6
            // 
            this.navigationBarItem6.Icon = "resource.wx/Wisej.Ext.MaterialDesign/bed-quilt.svg";
            this.navigationBarItem6.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarItem6.Name = "navigationBarItem6";
            this.navigationBarItem6.Text = "Facturacion";
            // 
            // navigationBarItem1
            // 
            this.navigationBarItem1.Expanded = true;
            this.navigationBarItem1.Icon = "resource.wx/Wisej.Ext.MaterialDesign/automatic-brightness.svg";
            this.navigationBarItem1.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarItem1.Name = "navigationBarItem1";
            this.navigationBarItem1.Text = "Archivos";
            // 
            // navigationBarItem5
            // 
            this.navigationBarItem5.Icon = "resource.wx/Wisej.Ext.BootstrapIcons/archive.svg";
            this.navigationBarItem5.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarItem5.Name = "navigationBarItem5";
            this.navigationBarItem5.Text = "Categorias";
            // 
            // navigationBarItem4
            // 
            this.navigationBarItem4.Icon = "resource.wx/Wisej.Ext.BootstrapIcons/arrows-angle-contract.svg";
            this.navigationBarItem4.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarItem4.Name = "navigationBarItem4";
            this.navigationBarItem4.Text = "Dtos x Vta";
            // 
            // navigationBarItem3
            // 
            this.navigationBarItem3.Icon = "resource.wx/Wisej.Ext.MaterialDesign/add-comment-button.svg";
            this.navigationBarItem3.InfoTextBackColor = System.Drawing.Color.FromName("@window");
            this.navigationBarItem3.Name = "navigationBarItem3";
            this.navigationBarItem3.Text = "Listas";
            // 
            // MainNavPage
            // 
            this.AutoScroll = true;
            this.Controls.Add(this.panelMain);
            this.Controls.Add(this.navBarMain);
            this.Controls.Add(this.toolBarMain);
            this.Dock = Wisej.Web.DockStyle.None;
            this.Name = "MainNavPage";
            this.Size = new System.Drawing.Size(1130, 514);
            this.panelMain.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        private Wisej.Web.FlexLayoutPanel panelMain;
        private Wisej.Web.Animation animationIn;
        private Wisej.Web.MenuItem menuItem1;
        private Wisej.Web.MenuItem menuItem2;
        private Wisej.Web.MenuItem menuItem3;
        private Wisej.Web.Animation animationOut;
        private Wisej.Web.Animation animationPanel;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarItem2;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarItem6;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarItem1;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarItem5;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarItem4;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarItem3;
        private Wisej.Web.Ext.NavigationBar.NavigationBar navBarMain;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarHome;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarVentas;
        private Wisej.Web.Ext.NavigationBar.NavigationBarItem navigationBarWeatherForecast;
        private Wisej.Web.ToolBar toolBarMain;
        private Wisej.Web.ToolBarButton mnuEmpresa;
        private Wisej.Web.ContextMenu cmUser;
        private Wisej.Web.MenuItem mnuDatos;
        private Wisej.Web.MenuItem mnuCambiarClave;
        private Wisej.Web.MenuItem mnuSalir;
        private Wisej.Web.ToolBarButton mnuOpciones;
        private Wisej.Web.TabControl tabMain;
    }
}
