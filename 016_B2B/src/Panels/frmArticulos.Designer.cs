namespace B2B.Panels
{
    partial class frmArticulos
    {
        /// <summary>
        ///  Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        private BaseControls.DataFlowPanel DPFiltros;
        private BaseControls.DataGrid DGArt;
        private Wisej.Web.FlowLayoutPanel FLPanel;
        private Wisej.Web.Animation animationIn;

        /// <summary>
        ///  Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary>
        ///  Required method for Designer support - do not modify
        ///  the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            Wisej.Web.ComponentTool componentTool1 = new Wisej.Web.ComponentTool();
            DGArt = new BaseControls.DataGrid();
            DPFiltros = new BaseControls.DataFlowPanel();
            FLPanel = new Wisej.Web.FlowLayoutPanel();
            animationIn = new Wisej.Web.Animation(components);
            ((System.ComponentModel.ISupportInitialize)DGArt).BeginInit();
            FLPanel.SuspendLayout();
            SuspendLayout();
            // 
            // DGArt
            // 
            DGArt.AutoSize = true;
            FLPanel.SetFillWeight(DGArt, 1);
            FLPanel.SetFlowBreak(DGArt, true);
            DGArt.Location = new System.Drawing.Point(3, 39);
            DGArt.MaximumSize = new System.Drawing.Size(0, 600);
            DGArt.Name = "DGArt";
            DGArt.Size = new System.Drawing.Size(1064, 33);
            DGArt.TabIndex = 0;
            // 
            // DPFiltros
            // 
            DPFiltros.AutoSize = true;
            DPFiltros.EsFilterPanel = true;
            FLPanel.SetFillWeight(DPFiltros, 1);
            FLPanel.SetFlowBreak(DPFiltros, true);
            DPFiltros.HeaderBackColor = System.Drawing.Color.CadetBlue;
            DPFiltros.Location = new System.Drawing.Point(3, 3);
            DPFiltros.Name = "DPFiltros";
            DPFiltros.ShowHeader = true;
            DPFiltros.Size = new System.Drawing.Size(1064, 30);
            DPFiltros.TabIndex = 6;
            DPFiltros.Text = "Filtros";
            DPFiltros.Titulo = "Filtros";
            componentTool1.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/search.svg";
            componentTool1.Name = "Buscar";
            DPFiltros.Tools.AddRange(new Wisej.Web.ComponentTool[] { componentTool1 });
            // 
            // FLPanel
            // 
            FLPanel.AutoScroll = true;
            FLPanel.Controls.Add(DPFiltros);
            FLPanel.Controls.Add(DGArt);
            FLPanel.Dock = Wisej.Web.DockStyle.Fill;
            FLPanel.Location = new System.Drawing.Point(0, 0);
            FLPanel.Name = "FLPanel";
            FLPanel.Size = new System.Drawing.Size(1070, 600);
            FLPanel.TabIndex = 0;
            // 
            // frmArticulos
            // 
            Controls.Add(FLPanel);
            Name = "frmArticulos";
            Size = new System.Drawing.Size(1070, 600);
            ((System.ComponentModel.ISupportInitialize)DGArt).EndInit();
            FLPanel.ResumeLayout(false);
            FLPanel.PerformLayout();
            ResumeLayout(false);
        }

        #endregion
    }
}
