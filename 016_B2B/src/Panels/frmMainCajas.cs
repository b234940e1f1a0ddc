/*
 * A cash-register panel whose Load creates the system, treasury and voucher helpers plus currency
 * and banknote objects, and reads the CONTAPRESU parameter into contaPresu. The rest of the file
 * declares public settings, helper and state fields, and lays out a collapsed filter panel with a
 * Buscar tool above a grid. Both sit in a container that starts disabled.
 */
using BaseControls;
using BE_Comprobantes;
using SylaVel;
using BE_Tesoreria;
using Comunes;
using Serilog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using Wisej.Web;

namespace B2B.Panels
{
    public class frmMainCajas : BasePanel
    {
        /// <summary>
        /// Defaults to the moment the panel is constructed.
        /// </summary>
        public DateTime FECHA_INICIO_EJERCICIO = DateTime.Now;
        public string Orientacion;

        public int SinCtaCte = 0;
        public int SinMone2 = 0;
        public int SinPropios = 0;
        /// <summary>
        /// SinOtras is the one setting here that starts at 1.
        /// </summary>
        public int SinOtras = 1;
        public int RepVta = 0;
        public int RepCaj = 0;
        public int RepDet = 0;
        public string BotonRepCaj;
        public int DiasDesde = 0;
        public int CajaDef = 0;
        public int SinTraspasoDet = 0;
        public string ComproREC;
        public string ComproREP;

        #region PROPIEDADES

        public int Tipo = 0;
        public int Puerto;
        public int Modelo;
        public string Cajon;

        #endregion

        #region HELPERS DE LA CLASE

        Sistema Sis;
        BETesoreria TesoreriaHelper;
        BEComproCon ComproConHelper;


        CAJAS caja;
        MONEDAS moneda;
        BILLETES billet;

        string mone1;
        string mone2;

        /// <summary>
        /// Stays false unless the CONTAPRESU parameter is found on Load.
        /// </summary>
        private bool contaPresu;

        int cantCamposOpcionales = 0;
        #endregion

        #region VARIABLES DE CONTROL

        Dictionary<string, object> diccionarioFP;

        DataTable dtCaja;
        DataTable dtDatos;
        DataRow rowSel;

        int nroCaja;
        int nroCajaTrasp;
        int nroTurno;

        //Variables de control del cierre de caja
        private bool conCierreZ;
        private bool conArqueo;
        private decimal cMone1, cMone2, cOtras;
        private List<int> AsientosDeTraspaso;
        private bool resulCierre;
        private string strErr;
        private DataSet datosImpresionTrasp;

        //Variables para los talonarios de los Cierres Z
        private DataTable dtTalonariosCierreZ;


        #endregion

        #region CONTROLES

        private IContainer components;
        private DataFlowPanel FP;
        private DataGrid DG;
        private FlowLayoutPanel contFiltGrilla;
        private FlowLayoutPanel contFrm;
        #endregion

        public frmMainCajas()
        {
            InitializeComponent();
            Load += FrmMainCajas_Load;
        }

        #region EVENTOS DE LOS CONTROLES


        /// <summary>
        /// On Load it rebuilds the
        /// helpers and reads the budget-accounting flag, leaving it false when the CONTAPRESU
        /// parameter cannot be set.
        /// </summary>
        private void FrmMainCajas_Load(object sender, EventArgs e)
        {
            // Any exception is swallowed, so if a helper constructor throws, the helpers after it
            // stay null and contaPresu keeps its default of false.
            try
            {
                #region Reinicio los helpers de la clase
                Sis = new Sistema(EnvironmentHelper.Ent);

                TesoreriaHelper = new BETesoreria(EnvironmentHelper.Ent);
                ComproConHelper = new BEComproCon(EnvironmentHelper.Ent);


                moneda = new MONEDAS(EnvironmentHelper.Ent);
                billet = new BILLETES(EnvironmentHelper.Ent);

                #endregion

                // BOOLE1_ is copied only when Setear returns true.
                if (EnvironmentHelper.Ent.PH.Setear("CONTAPRESU"))
                {
                    contaPresu = EnvironmentHelper.Ent.PH.BOOLE1_;
                }
                else
                {
                    contaPresu = false;
                }
            }
            catch (Exception)
            {
            }
        }

        #endregion


        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// contFiltGrilla starts disabled, FP starts collapsed with a single Buscar tool, and DG
        /// starts with zero height.
        /// </summary>
        private void InitializeComponent()
        {
            Wisej.Web.ComponentTool componentTool1 = new Wisej.Web.ComponentTool();
            this.DG = new BaseControls.DataGrid();
            this.FP = new BaseControls.DataFlowPanel();
            this.contFiltGrilla = new Wisej.Web.FlowLayoutPanel();
            this.contFrm = new Wisej.Web.FlowLayoutPanel();
            ((System.ComponentModel.ISupportInitialize)(this.DG)).BeginInit();
            this.contFiltGrilla.SuspendLayout();
            this.contFrm.SuspendLayout();
            this.SuspendLayout();
            // 
            // DG
            // 
            this.DG.AllowUserToOrderColumns = true;
            this.DG.Anchor = ((Wisej.Web.AnchorStyles)(((Wisej.Web.AnchorStyles.Top | Wisej.Web.AnchorStyles.Bottom) 
            | Wisej.Web.AnchorStyles.Left)));
            this.DG.Location = new System.Drawing.Point(3, 39);
            this.DG.Name = "DG";
            this.DG.Size = new System.Drawing.Size(1070, 0);
            this.DG.TabIndex = 0;
            // 
            // FP
            // 
            this.FP.AutoSize = true;
            this.FP.Collapsed = true;
            this.FP.Dock = Wisej.Web.DockStyle.Top;
            this.FP.EsFilterPanel = true;
            this.contFiltGrilla.SetFillWeight(this.FP, 1);
            this.FP.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.FP.Location = new System.Drawing.Point(3, 3);
            this.FP.Name = "FP";
            this.FP.RestoreBounds = new System.Drawing.Rectangle(3, 3, 1070, 100);
            this.FP.ShowHeader = true;
            this.FP.Size = new System.Drawing.Size(1070, 30);
            this.FP.TabIndex = 0;
            this.FP.Text = "Filtros";
            this.FP.Titulo = "Filtros";
            componentTool1.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/search.svg";
            componentTool1.Name = "Buscar";
            this.FP.Tools.AddRange(new Wisej.Web.ComponentTool[] {
            componentTool1});
            // 
            // contFiltGrilla
            // 
            this.contFiltGrilla.Controls.Add(this.FP);
            this.contFiltGrilla.Controls.Add(this.DG);
            this.contFiltGrilla.Dock = Wisej.Web.DockStyle.Top;
            this.contFiltGrilla.Enabled = false;
            this.contFrm.SetFillWeight(this.contFiltGrilla, 1);
            this.contFrm.SetFlowBreak(this.contFiltGrilla, true);
            this.contFiltGrilla.FlowDirection = Wisej.Web.FlowDirection.TopDown;
            this.contFiltGrilla.Location = new System.Drawing.Point(3, 3);
            this.contFiltGrilla.Name = "contFiltGrilla";
            this.contFiltGrilla.Size = new System.Drawing.Size(1064, 94);
            this.contFiltGrilla.TabIndex = 0;
            // 
            // contFrm
            // 
            this.contFrm.AutoSize = true;
            this.contFrm.Controls.Add(this.contFiltGrilla);
            this.contFrm.Dock = Wisej.Web.DockStyle.Fill;
            this.contFrm.Location = new System.Drawing.Point(0, 0);
            this.contFrm.Name = "contFrm";
            this.contFrm.Size = new System.Drawing.Size(1070, 587);
            this.contFrm.TabIndex = 1;
            // 
            // frmMainCajas
            // 
            this.Controls.Add(this.contFrm);
            this.Name = "frmMainCajas";
            ((System.ComponentModel.ISupportInitialize)(this.DG)).EndInit();
            this.contFiltGrilla.ResumeLayout(false);
            this.contFiltGrilla.PerformLayout();
            this.contFrm.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();

        }
    }
}
