namespace B2B.Panels
{
    partial class frmArticulosDatos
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
            this.DFPBotones = new BaseControls.DataFlowPanel();
            this.btnAceptar = new BaseControls.ButtomAceptar();
            this.btnCancelar = new BaseControls.ButtomCancelar();
            this.PB = new Wisej.Web.PictureBox();
            this.TCDatos = new Wisej.Web.TabControl();
            this.pagDatos = new Wisej.Web.TabPage();
            this.FLPDatos = new Wisej.Web.FlexLayoutPanel();
            this.DPDatos = new BaseControls.DataFlowPanel();
            this.DFPFoto = new BaseControls.DataFlowPanel();
            this.pagPrecios = new Wisej.Web.TabPage();
            this.TCPrecios = new Wisej.Web.TabControl();
            this.TPPrecios = new Wisej.Web.TabPage();
            this.DP1 = new BaseControls.DataFlowPanel();
            this.DPPrecios = new BaseControls.DataFlowPanel();
            this.DGPrecios = new BaseControls.DataGrid();
            this.OtrosValores = new Wisej.Web.TabPage();
            this.DPOtrosVal = new BaseControls.DataFlowPanel();
            this.pagStock = new Wisej.Web.TabPage();
            this.TCStock = new Wisej.Web.TabControl();
            this.TPStock = new Wisej.Web.TabPage();
            this.DP2 = new BaseControls.DataFlowPanel();
            this.DPStock = new BaseControls.DataFlowPanel();
            this.DGStock = new BaseControls.DataGrid();
            this.DatosAfip = new Wisej.Web.TabPage();
            this.DPDatosAFIP = new BaseControls.DataFlowPanel();
            this.pagListas = new Wisej.Web.TabPage();
            this.DPListas = new BaseControls.DataFlowPanel();
            this.DGListas = new BaseControls.DataGrid();
            this.pagComposicion = new Wisej.Web.TabPage();
            this.DP3 = new BaseControls.DataFlowPanel();
            this.DPComp = new BaseControls.DataFlowPanel();
            this.DGListComp = new BaseControls.DataGrid();
            this.DGComp = new BaseControls.DataGrid();
            this.pagAplicaciones = new Wisej.Web.TabPage();
            this.DGAplicaciones = new BaseControls.DataGrid();
            this.pagFamilias = new Wisej.Web.TabPage();
            this.tabFamilias = new Wisej.Web.TabControl();
            this.pagAtributos = new Wisej.Web.TabPage();
            this.DPAtr = new BaseControls.DataFlowPanel();
            this.FLPArticulos = new Wisej.Web.FlexLayoutPanel();
            this.animationIn = new Wisej.Web.Animation(this.components);
            this.DFPBotones.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.PB)).BeginInit();
            this.TCDatos.SuspendLayout();
            this.pagDatos.SuspendLayout();
            this.FLPDatos.SuspendLayout();
            this.DFPFoto.SuspendLayout();
            this.pagPrecios.SuspendLayout();
            this.TCPrecios.SuspendLayout();
            this.TPPrecios.SuspendLayout();
            this.DP1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGPrecios)).BeginInit();
            this.OtrosValores.SuspendLayout();
            this.pagStock.SuspendLayout();
            this.TCStock.SuspendLayout();
            this.TPStock.SuspendLayout();
            this.DP2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGStock)).BeginInit();
            this.DatosAfip.SuspendLayout();
            this.pagListas.SuspendLayout();
            this.DPListas.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGListas)).BeginInit();
            this.pagComposicion.SuspendLayout();
            this.DP3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGListComp)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DGComp)).BeginInit();
            this.pagAplicaciones.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGAplicaciones)).BeginInit();
            this.pagFamilias.SuspendLayout();
            this.pagAtributos.SuspendLayout();
            this.FLPArticulos.SuspendLayout();
            this.SuspendLayout();
            // 
            // DFPBotones
            // 
            this.DFPBotones.Controls.Add(this.btnAceptar);
            this.DFPBotones.Controls.Add(this.btnCancelar);
            this.DFPBotones.Dock = Wisej.Web.DockStyle.Bottom;
            this.DFPBotones.FlowDirection = Wisej.Web.FlowDirection.RightToLeft;
            this.DFPBotones.Location = new System.Drawing.Point(0, 527);
            this.DFPBotones.Name = "DFPBotones";
            this.DFPBotones.Size = new System.Drawing.Size(1154, 45);
            this.DFPBotones.TabIndex = 5;
            // 
            // btnAceptar
            // 
            this.btnAceptar.AutoSize = false;
            this.btnAceptar.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnAceptar.Location = new System.Drawing.Point(1049, 3);
            this.btnAceptar.MinimumSize = new System.Drawing.Size(100, 0);
            this.btnAceptar.Name = "btnAceptar";
            this.btnAceptar.TabIndex = 0;
            // 
            // btnCancelar
            // 
            this.btnCancelar.AutoSize = false;
            this.btnCancelar.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnCancelar.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/clear-button.svg";
            this.btnCancelar.Location = new System.Drawing.Point(943, 3);
            this.btnCancelar.MinimumSize = new System.Drawing.Size(100, 0);
            this.btnCancelar.Name = "btnCancelar";
            this.btnCancelar.TabIndex = 1;
            this.btnCancelar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // PB
            // 
            this.PB.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/image-fill.svg";
            this.PB.Location = new System.Drawing.Point(3, 3);
            this.PB.Name = "PB";
            this.PB.Size = new System.Drawing.Size(94, 100);
            // 
            // TCDatos
            // 
            this.TCDatos.Alignment = Wisej.Web.TabAlignment.Left;
            this.TCDatos.BorderStyle = Wisej.Web.BorderStyle.None;
            this.TCDatos.Controls.Add(this.pagDatos);
            this.TCDatos.Controls.Add(this.pagPrecios);
            this.TCDatos.Controls.Add(this.pagStock);
            this.TCDatos.Controls.Add(this.pagListas);
            this.TCDatos.Controls.Add(this.pagComposicion);
            this.TCDatos.Controls.Add(this.pagAplicaciones);
            this.TCDatos.Controls.Add(this.pagFamilias);
            this.TCDatos.Controls.Add(this.pagAtributos);
            this.TCDatos.Dock = Wisej.Web.DockStyle.Fill;
            this.TCDatos.Location = new System.Drawing.Point(0, 0);
            this.TCDatos.MinimumSize = new System.Drawing.Size(400, 0);
            this.TCDatos.Name = "TCDatos";
            this.TCDatos.Orientation = Wisej.Web.Orientation.Horizontal;
            this.TCDatos.PageInsets = new Wisej.Web.Padding(93, 0, 0, 0);
            this.TCDatos.Size = new System.Drawing.Size(1154, 527);
            this.TCDatos.SizeMode = Wisej.Web.TabSizeMode.Normal;
            this.TCDatos.TabIndex = 1;
            // 
            // pagDatos
            // 
            this.pagDatos.Controls.Add(this.FLPDatos);
            this.pagDatos.Location = new System.Drawing.Point(93, 0);
            this.pagDatos.Name = "pagDatos";
            this.pagDatos.Size = new System.Drawing.Size(1061, 527);
            this.pagDatos.Text = "Datos";
            // 
            // FLPDatos
            // 
            this.FLPDatos.Controls.Add(this.DPDatos);
            this.FLPDatos.Controls.Add(this.DFPFoto);
            this.FLPDatos.Dock = Wisej.Web.DockStyle.Fill;
            this.FLPDatos.Location = new System.Drawing.Point(0, 0);
            this.FLPDatos.Name = "FLPDatos";
            this.FLPDatos.Size = new System.Drawing.Size(1061, 527);
            this.FLPDatos.TabIndex = 7;
            // 
            // DPDatos
            // 
            this.DPDatos.AutoScroll = true;
            this.DPDatos.AutoSize = true;
            this.DPDatos.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DPDatos.Dock = Wisej.Web.DockStyle.Fill;
            this.DPDatos.Estado = BaseControls.EstadosPanel.Nuevo;
            this.FLPDatos.SetFillWeight(this.DPDatos, 1);
            this.DPDatos.MinimumSize = new System.Drawing.Size(400, 200);
            this.DPDatos.Name = "DPDatos";
            this.DPDatos.Size = new System.Drawing.Size(959, 527);
            this.DPDatos.TabIndex = 4;
            // 
            // DFPFoto
            // 
            this.DFPFoto.AutoSize = true;
            this.DFPFoto.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DFPFoto.Controls.Add(this.PB);
            this.DFPFoto.Dock = Wisej.Web.DockStyle.Right;
            this.FLPDatos.SetFillWeight(this.DFPFoto, 1);
            this.DFPFoto.Location = new System.Drawing.Point(959, 0);
            this.DFPFoto.Name = "DFPFoto";
            this.DFPFoto.Size = new System.Drawing.Size(102, 527);
            this.DFPFoto.TabIndex = 4;
            // 
            // pagPrecios
            // 
            this.pagPrecios.Controls.Add(this.TCPrecios);
            this.pagPrecios.Location = new System.Drawing.Point(93, 0);
            this.pagPrecios.Name = "pagPrecios";
            this.pagPrecios.Size = new System.Drawing.Size(1061, 527);
            this.pagPrecios.Text = "Precios";
            // 
            // TCPrecios
            // 
            this.TCPrecios.Alignment = Wisej.Web.TabAlignment.Left;
            this.TCPrecios.BorderStyle = Wisej.Web.BorderStyle.None;
            this.TCPrecios.Controls.Add(this.TPPrecios);
            this.TCPrecios.Controls.Add(this.OtrosValores);
            this.TCPrecios.Dock = Wisej.Web.DockStyle.Fill;
            this.TCPrecios.Location = new System.Drawing.Point(0, 0);
            this.TCPrecios.Name = "TCPrecios";
            this.TCPrecios.Orientation = Wisej.Web.Orientation.Horizontal;
            this.TCPrecios.PageInsets = new Wisej.Web.Padding(95, 0, 0, 0);
            this.TCPrecios.Size = new System.Drawing.Size(1061, 527);
            this.TCPrecios.TabIndex = 1;
            // 
            // TPPrecios
            // 
            this.TPPrecios.Controls.Add(this.DP1);
            this.TPPrecios.Location = new System.Drawing.Point(95, 0);
            this.TPPrecios.Name = "TPPrecios";
            this.TPPrecios.Size = new System.Drawing.Size(966, 527);
            this.TPPrecios.Text = "Precios";
            // 
            // DP1
            // 
            this.DP1.AutoScroll = true;
            this.DP1.AutoSize = true;
            this.DP1.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.DP1.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DP1.Controls.Add(this.DPPrecios);
            this.DP1.Controls.Add(this.DGPrecios);
            this.DP1.Dock = Wisej.Web.DockStyle.Fill;
            this.DP1.Name = "DP1";
            this.DP1.Size = new System.Drawing.Size(966, 527);
            this.DP1.TabIndex = 0;
            // 
            // DPPrecios
            // 
            this.DPPrecios.AutoScroll = true;
            this.DPPrecios.AutoSize = true;
            this.DPPrecios.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DPPrecios.Estado = BaseControls.EstadosPanel.Nuevo;
            this.DP1.SetFillWeight(this.DPPrecios, 1);
            this.DPPrecios.Location = new System.Drawing.Point(3, 3);
            this.DPPrecios.MinimumSize = new System.Drawing.Size(400, 200);
            this.DPPrecios.Name = "DPPrecios";
            this.DPPrecios.Size = new System.Drawing.Size(552, 200);
            this.DPPrecios.TabIndex = 0;
            // 
            // DGPrecios
            // 
            this.DGPrecios.AutoSize = true;
            this.DGPrecios.Dock = Wisej.Web.DockStyle.Right;
            this.DP1.SetFlowBreak(this.DGPrecios, true);
            this.DGPrecios.Location = new System.Drawing.Point(561, 3);
            this.DGPrecios.MinimumSize = new System.Drawing.Size(400, 200);
            this.DGPrecios.Name = "DGPrecios";
            this.DGPrecios.Size = new System.Drawing.Size(400, 519);
            this.DGPrecios.TabIndex = 1;
            // 
            // OtrosValores
            // 
            this.OtrosValores.Controls.Add(this.DPOtrosVal);
            this.OtrosValores.Location = new System.Drawing.Point(95, 0);
            this.OtrosValores.Name = "OtrosValores";
            this.OtrosValores.Size = new System.Drawing.Size(966, 527);
            this.OtrosValores.Text = "Otros Valores";
            // 
            // DPOtrosVal
            // 
            this.DPOtrosVal.AutoScroll = true;
            this.DPOtrosVal.AutoSize = true;
            this.DPOtrosVal.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DPOtrosVal.Dock = Wisej.Web.DockStyle.Fill;
            this.DPOtrosVal.Estado = BaseControls.EstadosPanel.Nuevo;
            this.DPOtrosVal.Name = "DPOtrosVal";
            this.DPOtrosVal.Size = new System.Drawing.Size(966, 527);
            this.DPOtrosVal.TabIndex = 1;
            // 
            // pagStock
            // 
            this.pagStock.Controls.Add(this.TCStock);
            this.pagStock.Location = new System.Drawing.Point(93, 0);
            this.pagStock.Name = "pagStock";
            this.pagStock.Size = new System.Drawing.Size(1061, 527);
            this.pagStock.Text = "Stock";
            // 
            // TCStock
            // 
            this.TCStock.Alignment = Wisej.Web.TabAlignment.Left;
            this.TCStock.BorderStyle = Wisej.Web.BorderStyle.None;
            this.TCStock.Controls.Add(this.TPStock);
            this.TCStock.Controls.Add(this.DatosAfip);
            this.TCStock.Dock = Wisej.Web.DockStyle.Fill;
            this.TCStock.Location = new System.Drawing.Point(0, 0);
            this.TCStock.Name = "TCStock";
            this.TCStock.PageInsets = new Wisej.Web.Padding(40, 0, 0, 0);
            this.TCStock.Size = new System.Drawing.Size(1061, 527);
            this.TCStock.TabIndex = 2;
            // 
            // TPStock
            // 
            this.TPStock.Controls.Add(this.DP2);
            this.TPStock.Location = new System.Drawing.Point(40, 0);
            this.TPStock.Name = "TPStock";
            this.TPStock.Size = new System.Drawing.Size(1021, 527);
            this.TPStock.Text = "Stock";
            // 
            // DP2
            // 
            this.DP2.AutoScroll = true;
            this.DP2.AutoSize = true;
            this.DP2.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DP2.Controls.Add(this.DPStock);
            this.DP2.Controls.Add(this.DGStock);
            this.DP2.Dock = Wisej.Web.DockStyle.Fill;
            this.DP2.Name = "DP2";
            this.DP2.Size = new System.Drawing.Size(1021, 527);
            this.DP2.TabIndex = 0;
            // 
            // DPStock
            // 
            this.DPStock.AutoScroll = true;
            this.DPStock.AutoSize = true;
            this.DPStock.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DPStock.Estado = BaseControls.EstadosPanel.Nuevo;
            this.DP2.SetFillWeight(this.DPStock, 1);
            this.DPStock.Location = new System.Drawing.Point(3, 3);
            this.DPStock.MinimumSize = new System.Drawing.Size(400, 200);
            this.DPStock.Name = "DPStock";
            this.DPStock.Size = new System.Drawing.Size(607, 200);
            this.DPStock.TabIndex = 0;
            // 
            // DGStock
            // 
            this.DGStock.AutoSize = true;
            this.DGStock.Dock = Wisej.Web.DockStyle.Right;
            this.DGStock.Location = new System.Drawing.Point(616, 3);
            this.DGStock.MinimumSize = new System.Drawing.Size(400, 200);
            this.DGStock.Name = "DGStock";
            this.DGStock.Size = new System.Drawing.Size(400, 519);
            this.DGStock.TabIndex = 1;
            // 
            // DatosAfip
            // 
            this.DatosAfip.AutoScroll = true;
            this.DatosAfip.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DatosAfip.Controls.Add(this.DPDatosAFIP);
            this.DatosAfip.Location = new System.Drawing.Point(40, 0);
            this.DatosAfip.Name = "DatosAfip";
            this.DatosAfip.Size = new System.Drawing.Size(1021, 527);
            this.DatosAfip.Text = "Datos AFIP web services";
            // 
            // DPDatosAFIP
            // 
            this.DPDatosAFIP.AutoSize = true;
            this.DPDatosAFIP.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.DPDatosAFIP.Dock = Wisej.Web.DockStyle.Fill;
            this.DPDatosAFIP.Estado = BaseControls.EstadosPanel.Nuevo;
            this.DPDatosAFIP.Name = "DPDatosAFIP";
            this.DPDatosAFIP.Size = new System.Drawing.Size(1021, 527);
            this.DPDatosAFIP.TabIndex = 1;
            // 
            // pagListas
            // 
            this.pagListas.Controls.Add(this.DPListas);
            this.pagListas.Location = new System.Drawing.Point(93, 0);
            this.pagListas.Name = "pagListas";
            this.pagListas.Size = new System.Drawing.Size(1061, 527);
            this.pagListas.Text = "Listas";
            // 
            // DPListas
            // 
            this.DPListas.Controls.Add(this.DGListas);
            this.DPListas.Dock = Wisej.Web.DockStyle.Fill;
            this.DPListas.Name = "DPListas";
            this.DPListas.Size = new System.Drawing.Size(1061, 527);
            this.DPListas.TabIndex = 1;
            // 
            // DGListas
            // 
            this.DGListas.AutoSize = true;
            this.DGListas.Dock = Wisej.Web.DockStyle.Fill;
            this.DPListas.SetFillWeight(this.DGListas, 1);
            this.DGListas.Location = new System.Drawing.Point(3, 3);
            this.DGListas.Name = "DGListas";
            this.DGListas.Size = new System.Drawing.Size(1053, 519);
            this.DGListas.TabIndex = 0;
            // 
            // pagComposicion
            // 
            this.pagComposicion.Controls.Add(this.DP3);
            this.pagComposicion.Location = new System.Drawing.Point(93, 0);
            this.pagComposicion.Name = "pagComposicion";
            this.pagComposicion.Size = new System.Drawing.Size(1061, 527);
            this.pagComposicion.Text = "Composicion";
            // 
            // DP3
            // 
            this.DP3.AutoScroll = true;
            this.DP3.AutoSize = true;
            this.DP3.Controls.Add(this.DPComp);
            this.DP3.Controls.Add(this.DGListComp);
            this.DP3.Controls.Add(this.DGComp);
            this.DP3.Dock = Wisej.Web.DockStyle.Fill;
            this.DP3.Name = "DP3";
            this.DP3.Size = new System.Drawing.Size(1061, 527);
            this.DP3.TabIndex = 1;
            // 
            // DPComp
            // 
            this.DPComp.AutoScroll = true;
            this.DPComp.AutoSize = true;
            this.DPComp.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.DPComp.Dock = Wisej.Web.DockStyle.Fill;
            this.DPComp.Estado = BaseControls.EstadosPanel.Nuevo;
            this.DP3.SetFillWeight(this.DPComp, 1);
            this.DPComp.Location = new System.Drawing.Point(3, 3);
            this.DPComp.MinimumSize = new System.Drawing.Size(400, 200);
            this.DPComp.Name = "DPComp";
            this.DPComp.Size = new System.Drawing.Size(647, 200);
            this.DPComp.TabIndex = 0;
            // 
            // DGListComp
            // 
            this.DGListComp.AutoSize = true;
            this.DP3.SetFlowBreak(this.DGListComp, true);
            this.DGListComp.Location = new System.Drawing.Point(656, 3);
            this.DGListComp.MinimumSize = new System.Drawing.Size(400, 200);
            this.DGListComp.Name = "DGListComp";
            this.DGListComp.Size = new System.Drawing.Size(400, 200);
            this.DGListComp.TabIndex = 1;
            // 
            // DGComp
            // 
            this.DGComp.AutoSize = true;
            this.DP3.SetFillWeight(this.DGComp, 1);
            this.DP3.SetFlowBreak(this.DGComp, true);
            this.DGComp.Location = new System.Drawing.Point(3, 209);
            this.DGComp.MinimumSize = new System.Drawing.Size(400, 200);
            this.DGComp.Name = "DGComp";
            this.DGComp.Size = new System.Drawing.Size(1053, 200);
            this.DGComp.TabIndex = 2;
            // 
            // pagAplicaciones
            // 
            this.pagAplicaciones.Controls.Add(this.DGAplicaciones);
            this.pagAplicaciones.Location = new System.Drawing.Point(93, 0);
            this.pagAplicaciones.Name = "pagAplicaciones";
            this.pagAplicaciones.Size = new System.Drawing.Size(1061, 527);
            this.pagAplicaciones.Text = "Aplicaciones";
            // 
            // DGAplicaciones
            // 
            this.DGAplicaciones.Dock = Wisej.Web.DockStyle.Fill;
            this.DGAplicaciones.Name = "DGAplicaciones";
            this.DGAplicaciones.Size = new System.Drawing.Size(1061, 527);
            this.DGAplicaciones.TabIndex = 0;
            // 
            // pagFamilias
            // 
            this.pagFamilias.Controls.Add(this.tabFamilias);
            this.pagFamilias.Location = new System.Drawing.Point(93, 0);
            this.pagFamilias.Name = "pagFamilias";
            this.pagFamilias.Size = new System.Drawing.Size(1061, 527);
            this.pagFamilias.Text = "Familias";
            // 
            // tabFamilias
            // 
            this.tabFamilias.Alignment = Wisej.Web.TabAlignment.Left;
            this.tabFamilias.Dock = Wisej.Web.DockStyle.Fill;
            this.tabFamilias.Location = new System.Drawing.Point(0, 0);
            this.tabFamilias.Name = "tabFamilias";
            this.tabFamilias.PageInsets = new Wisej.Web.Padding(0, 1, 1, 1);
            this.tabFamilias.Size = new System.Drawing.Size(1061, 527);
            this.tabFamilias.TabIndex = 0;
            // 
            // pagAtributos
            // 
            this.pagAtributos.Controls.Add(this.DPAtr);
            this.pagAtributos.Location = new System.Drawing.Point(93, 0);
            this.pagAtributos.Name = "pagAtributos";
            this.pagAtributos.Size = new System.Drawing.Size(1061, 527);
            this.pagAtributos.Text = "Atributos";
            // 
            // DPAtr
            // 
            this.DPAtr.Dock = Wisej.Web.DockStyle.Fill;
            this.DPAtr.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPAtr.Name = "DPAtr";
            this.DPAtr.ShowHeader = true;
            this.DPAtr.Size = new System.Drawing.Size(1061, 527);
            this.DPAtr.TabIndex = 0;
            this.DPAtr.Text = "Atributos";
            this.DPAtr.Titulo = "Atributos";
            // 
            // FLPArticulos
            // 
            this.FLPArticulos.Controls.Add(this.TCDatos);
            this.FLPArticulos.Dock = Wisej.Web.DockStyle.Fill;
            this.FLPArticulos.Location = new System.Drawing.Point(0, 0);
            this.FLPArticulos.Name = "FLPArticulos";
            this.FLPArticulos.Size = new System.Drawing.Size(1154, 527);
            this.FLPArticulos.TabIndex = 0;
            // 
            // frmArticulosDatos
            // 
            this.Controls.Add(this.FLPArticulos);
            this.Controls.Add(this.DFPBotones);
            this.Name = "frmArticulosDatos";
            this.Size = new System.Drawing.Size(1154, 572);
            this.DFPBotones.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.PB)).EndInit();
            this.TCDatos.ResumeLayout(false);
            this.pagDatos.ResumeLayout(false);
            this.FLPDatos.ResumeLayout(false);
            this.FLPDatos.PerformLayout();
            this.DFPFoto.ResumeLayout(false);
            this.pagPrecios.ResumeLayout(false);
            this.TCPrecios.ResumeLayout(false);
            this.TPPrecios.ResumeLayout(false);
            this.TPPrecios.PerformLayout();
            this.DP1.ResumeLayout(false);
            this.DP1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGPrecios)).EndInit();
            this.OtrosValores.ResumeLayout(false);
            this.OtrosValores.PerformLayout();
            this.pagStock.ResumeLayout(false);
            this.TCStock.ResumeLayout(false);
            this.TPStock.ResumeLayout(false);
            this.TPStock.PerformLayout();
            this.DP2.ResumeLayout(false);
            this.DP2.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGStock)).EndInit();
            this.DatosAfip.ResumeLayout(false);
            this.DatosAfip.PerformLayout();
            this.pagListas.ResumeLayout(false);
            this.DPListas.ResumeLayout(false);
            this.DPListas.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGListas)).EndInit();
            this.pagComposicion.ResumeLayout(false);
            this.pagComposicion.PerformLayout();
            this.DP3.ResumeLayout(false);
            this.DP3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGListComp)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DGComp)).EndInit();
            this.pagAplicaciones.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.DGAplicaciones)).EndInit();
            this.pagFamilias.ResumeLayout(false);
            this.pagAtributos.ResumeLayout(false);
            this.FLPArticulos.ResumeLayout(false);
            this.ResumeLayout(false);
        }

        private BaseControls.DataFlowPanel DFPBotones;
        private Wisej.Web.PictureBox PB;
        private Wisej.Web.TabControl TCDatos;
        private Wisej.Web.TabPage pagDatos;
        private BaseControls.DataFlowPanel DPDatos;
        private Wisej.Web.TabPage pagPrecios;
        private Wisej.Web.TabControl TCPrecios;
        private Wisej.Web.TabPage TPPrecios;
        private BaseControls.DataFlowPanel DP1;
        private BaseControls.DataFlowPanel DPPrecios;
        private BaseControls.DataGrid DGPrecios;
        private Wisej.Web.TabPage OtrosValores;
        private BaseControls.DataFlowPanel DPOtrosVal;
        private Wisej.Web.TabPage pagStock;
        private Wisej.Web.TabControl TCStock;
        private Wisej.Web.TabPage TPStock;
        private BaseControls.DataFlowPanel DP2;
        private BaseControls.DataFlowPanel DPStock;
        private BaseControls.DataGrid DGStock;
        private Wisej.Web.TabPage DatosAfip;
        private BaseControls.DataFlowPanel DPDatosAFIP;
        private Wisej.Web.TabPage pagListas;
        private BaseControls.DataFlowPanel DPListas;
        private BaseControls.DataGrid DGListas;
        private Wisej.Web.TabPage pagComposicion;
        private BaseControls.DataFlowPanel DP3;
        private BaseControls.DataFlowPanel DPComp;
        private BaseControls.DataGrid DGListComp;
        private BaseControls.DataGrid DGComp;
        private Wisej.Web.FlexLayoutPanel FLPArticulos;
        private BaseControls.ButtomAceptar btnAceptar;
        private BaseControls.ButtomCancelar btnCancelar;
        private Wisej.Web.FlexLayoutPanel FLPDatos;
        private BaseControls.DataFlowPanel DFPFoto;
        private Wisej.Web.Animation animationIn;
        private Wisej.Web.TabPage pagAplicaciones;
        private BaseControls.DataGrid DGAplicaciones;
        private Wisej.Web.TabPage pagFamilias;
        private Wisej.Web.TabPage pagAtributos;
        private BaseControls.DataFlowPanel DPAtr;
        private Wisej.Web.TabControl tabFamilias;
    }
}
