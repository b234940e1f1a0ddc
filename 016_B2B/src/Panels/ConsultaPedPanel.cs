/*
 * Shows a filterable list of order-type vouchers and lets the user reprint one from the grid. On
 * Load it creates the business helpers, wires the filter panel and grid events, builds the filter
 * fields and grid columns, then applies the filter defaults. A search, from the BUSCAR button or
 * the Buscar tool, runs Consultar, which reads the filter dictionary, puts the date strings into
 * it and binds the result of ConsultarComprobantesFarma to the grid. Clicking the VER column runs
 * Reimprimir, which finds the selected row's talonario and opens a report preview in the parent
 * MainNavPage. The public fields Estados and FiltroCta shape the ESTADO combo and the CUENTA
 * lookup, so they must be set before those controls request their data.
 */
using BaseControls;
using BE_Comprobantes;
using BE_Cuentas;
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using Wisej.Web;

namespace B2B.Panels
{
    public class ConsultaPedPanel : BasePanel
    {
        #region "Campos"
        // =========================
        // VARIABLES DE ESTADO
        // =========================
        public int CtaCte = 0;
        /// <summary>
        /// Semicolon-separated state numbers; when non-empty, the ESTADO combo lists only these
        /// states.
        /// </summary>
        public string Estados = "";
        /// <summary>
        /// Passed as is to GetBusHelperCuentas when the CUENTA lookup is built.
        /// </summary>
        public short FiltroCta = 0;
        public int ConFecVen = 0;
        public short CambiaEstado1 = 0;
        public short CambiaEstado2 = 0;
        public short CambiaEstado3 = 0;
        /// <summary>
        /// Semicolon-separated voucher codes that are passed to ConsultarComprobantesFarma to
        /// choose which vouchers a search returns.
        /// </summary>
        public string filtroCom = "PED;PEW;PES;PTR;PFA;PBP;PRO";

        // =========================
        // VARIABLES DE NEGOCIO
        // =========================
        private SylaVel.Sistema Sis;
        private BEComprobantes ComproHelper;
        private BEComproNoCon CNoCon;
        /// <summary>
        /// Holds the last search result, which is the grid's data source.
        /// </summary>
        private System.Data.DataTable dtComprobantes;
        /// <summary>
        /// Filter values of the last search, with DESDE and HASTA replaced by their string form.
        /// </summary>
        private Dictionary<string, object> DiccionarioFP;

        // =========================
        // CONTROLES
        // =========================
        private System.ComponentModel.IContainer components;
        private BaseControls.DataGrid DGDatos;
        private Wisej.Web.FlowLayoutPanel MainFlow;
        private BaseControls.DataFlowPanel DPFiltros;
        private BaseControls.DataFlowPanel DP;
        #endregion

        #region "Constructor"
        public ConsultaPedPanel()
        {
            InitializeComponent();
            // All business setup runs in the Load handler, so Sis, ComproHelper and the configured
            // items only exist after the panel has loaded.
            this.Load += ConsultaPedPanel_Load;
        }
        #endregion

        #region "Eventos"
        private void ConsultaPedPanel_Load(object sender, EventArgs e)
        {
            // Inicialización
            Sis = new SylaVel.Sistema(EnvironmentHelper.Ent);
            ComproHelper = new BEComprobantes(EnvironmentHelper.Ent);
            CNoCon = new BEComproNoCon(EnvironmentHelper.Ent);

            // Eventos del panel de filtros
            DPFiltros.NecesitoComboBox += DPFiltros_NecesitoComboBox;
            DPFiltros.ToolClick += DPFiltros_ToolClick;
            DPFiltros.ToolClicked += DPFiltros_ToolClicked;
            DPFiltros.NecesitoBuscadorHelper += DPFiltros_NecesitoBuscadorHelper;
            DPFiltros.NecesitoValorPorDefecto += DPFiltros_NecesitoValorPorDefecto;

            // Eventos del DataGrid
            DGDatos.BotonClick += DataGrid_BotonClick;
            DGDatos.CellFormatting += DG_CellFormatting;

            // Configura campos de filtros y columnas de la grilla
            ConfigurarControles();

            // Setear valores por defecto en los filtros
            DPFiltros.SetearValoresPorDefecto();
        }

        /// <summary>
        /// Handles the two button items, BUSCAR and LIMPIA, added in ConfigurarControles. The
        /// designer attaches this handler through btnClicked, unlike the other filter events, which
        /// are attached on Load.
        /// </summary>
        private void DPFiltros_HizoClick(string btnName)
        {
            if (btnName == "BUSCAR")
                Consultar();
            else if (btnName == "LIMPIA")
                DPFiltros.Limpiar();
        }

        /// <summary>
        /// Clear finds the filter item by the name of the control that owns the tool and empties
        /// only that control's text.
        /// </summary>
        private void DPFiltros_ToolClick(object sender, ToolClickEventArgs e)
        {
            switch (e.Tool.Name)
            {
                case "Clear":
                    DPFiltros.Items[e.Tool.Control.Name].Control.Text = "";
                    break;
                case "Limpiar":
                    DPFiltros.Limpiar();
                    break;
                case "Buscar":
                    Consultar();
                    break;
            }
        }

        /// <summary>
        /// Clears the owning control's text, just as the Clear case in DPFiltros_ToolClick does.
        /// </summary>
        private void DPFiltros_ToolClicked(ToolClickEventArgs t)
        {
            if (t.Tool.Name == "Clear")
                DPFiltros.Items[t.Tool.Control.Name].Control.Text = "";
        }

        private void DPFiltros_NecesitoBuscadorHelper(DataItem d, ref IBuscadorHelper bh)
        {
            try
            {
                if (d.Nombre == "CUENTA")
                {
                    // A seller's lookup is limited to accounts whose VENDED matches the seller's
                    // number. Other users get the lookup with no extra filter. If an error occurs,
                    // its message is shown and bh keeps its value.
                    if (EnvironmentHelper.SoyVendedor)
                    {
                        Dictionary<string, object> dicFiltro = new Dictionary<string, object>()
                        {
                            { "VENDED", EnvironmentHelper.Ent.VendedorB2B.NUMERO_ }
                        };
                        bh = Sis.GetBusHelperCuentas(FiltroCta, dicFiltro);
                    }
                    else
                    {
                        bh = Sis.GetBusHelperCuentas(FiltroCta, null);
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void DPFiltros_NecesitoComboBox(DataItem d, ref ComboBox cbo)
        {
            string txtFiltro = "";
            string[] arrEstados;

            try
            {
                if (d.Nombre == "ESTADO")
                {
                    if (!string.IsNullOrEmpty(Estados))
                    {
                        // Each state becomes a " numero=<quoted value> OR " fragment joined into
                        // one condition. For example, "1;3" gives two fragments.
                        arrEstados = Estados.Split(';');
                        if (arrEstados.Length > 0)
                        {
                            foreach (string estado in arrEstados)
                                txtFiltro += " numero=" + FuncionesComunes.SQLTexto(estado) + " OR ";
                            // Cuts the text at the last "OR" to drop the trailing connector,
                            // keeping the space before it.
                            txtFiltro = txtFiltro.Substring(0, txtFiltro.LastIndexOf("OR"));
                        }
                    }

                    // When Estados is empty, txtFiltro stays empty and is passed as the filter.
                    cbo.DataSource = Sis.GetTablaDatos("ESTADOSNOCON", txtFiltro, "nombre", "*");
                    cbo.DisplayMember = "nombre";
                    cbo.ValueMember = "numero";
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        private void DPFiltros_NecesitoValorPorDefecto(DataItem d)
        {
            try
            {
                if (d.Nombre == "CUENTA")
                {
                    // A client user gets their own account preset in CUENTA. The field is then
                    // made read-only and disabled, so the client cannot search other accounts.
                    if (EnvironmentHelper.SoyCliente)
                    {
                        d.ValorPK = EnvironmentHelper.Ent.CuentaB2B.NUMINT_;
                        d.SoloLectura = true;
                        d.Control.Enabled = false;
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        // =========================
        // Consultar
        // =========================
        private void Consultar()
        {
            DiccionarioFP = DPFiltros.Filtros;

            // Clears the grid before loading new data.
            DGDatos.Reset();

            // A new helper is created for each search, so nothing is carried over from the
            // previous query.
            ComproHelper = new BEComprobantes(EnvironmentHelper.Ent);

            if (DiccionarioFP.ContainsKey("DESDE"))
            {
                // The date entries are replaced by the items' ValString. If the item is not found,
                // the null-conditional makes the value null.
                string valD = DPFiltros.Items.FirstOrDefault(x => x.Nombre == "DESDE")?.ValString;
                DiccionarioFP["DESDE"] = valD;
            }

            if (DiccionarioFP.ContainsKey("HASTA"))
            {
                string valH = DPFiltros.Items.FirstOrDefault(x => x.Nombre == "HASTA")?.ValString;
                DiccionarioFP["HASTA"] = valH;
            }

            // The result replaces the grid's data source, and SetearGrilla then applies the column
            // items set up in ConfigurarControles.
            dtComprobantes = ComproHelper.ConsultarComprobantesFarma(DiccionarioFP, filtroCom, 0, false, 0, 100);
            DGDatos.DSource = dtComprobantes;
            DGDatos.SetearGrilla();
        }

        // =========================
        // EVENTOS GRILLA
        // =========================
        private void DataGrid_BotonClick(DataGridViewRow r, string campo)
        {
            // Only the VER button column triggers an action.
            if (campo == "VER")
                Reimprimir();
        }

        private void DG_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // The Contains check keeps formatting from failing before the VER column exists. For
            // that column, the cell text is cleared so only the centered printer icon shows.
            if (DGDatos.Columns.Contains("VER") &&
                e.ColumnIndex == DGDatos.Columns["VER"].Index)
            {
                e.CellStyle.BackgroundImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/printer-fill.svg";
                e.CellStyle.BackColor = Color.White;
                e.CellStyle.BackgroundImageAlign = ContentAlignment.MiddleCenter;
                DGDatos.Rows[e.RowIndex].Cells["VER"].Value = "";
            }
        }
        #endregion
     
        #region "Metodos"
        // =========================
        // CONFIGURACIÓN DE CONTROLES DE FILTROS Y GRILLA
        // =========================
        private void ConfigurarControles()
        {
            // Each panel receives the environment's PH before its items are added.
            DPFiltros.PH = EnvironmentHelper.Ent.PH;
            DataItem d;

            // ========= FILTROS =========
            d = DPFiltros.Items.Add("CUENTA", "Cliente:", TiposDeControl.Rubro, 0, true, null, typeof(int)); d.Grupo = "Filtros Principales";
            d = DPFiltros.Items.Add("DESDE", "Desde:", TiposDeControl.FechaNormal, 0, true, null, typeof(DateTime)); d.Grupo = "Filtros Principales";
            d = DPFiltros.Items.Add("HASTA", "Hasta:", TiposDeControl.FechaNormal, 0, true, null, typeof(DateTime)); d.Grupo = "Filtros Principales";
            d = DPFiltros.Items.Add("ESTADO", "Estado:", TiposDeControl.ComboBoxLibre); d.AceptaNulos = true;
            d = DPFiltros.Items.Add("BUSCAR", "Buscar", TiposDeControl.Boton);
            d = DPFiltros.Items.Add("LIMPIA", "Limpiar Filtros", TiposDeControl.Boton);

            // The filter items take effect only once their controls are recreated. The DP panel is
            // recreated below for the same reason.
            DPFiltros.ReCrearControles();

            // ========= GRILLA =========
            DGDatos.PH = EnvironmentHelper.Ent.PH;

            DGDatos.Items.Add("A", "A", TiposDeControl.Numerico5).Oculto = true;
            DGDatos.Items.Add("FECVEN", "FECVEN", TiposDeControl.Numerico5);
            DGDatos.Items.Add("FECHA", "FECHA", TiposDeControl.FechaNormal);
            DGDatos.Items.Add("COMPRO", "COMPRO", TiposDeControl.Numerico5);
            DGDatos.Items.Add("NROCOM", "NROCOM", TiposDeControl.Numerico5);
            // Button column with header "+". Its clicks reach DataGrid_BotonClick, which calls
            // Reimprimir.
            DGDatos.Items.Add("VER", "+", TiposDeControl.Boton);
            DGDatos.Items.Add("NOMRES", "NOMRES", TiposDeControl.Numerico5).Oculto = true;
            DGDatos.Items.Add("NOMBRE", "NOMBRE", TiposDeControl.Numerico5);
            DGDatos.Items.Add("CONTRA", "CONTRA", TiposDeControl.Numerico5);
            DGDatos.Items.Add("NOMEST", "NOMEST", TiposDeControl.Numerico5).Oculto = true;
            DGDatos.Items.Add("SIGNO", "SIGNO", TiposDeControl.Numerico5);
            DGDatos.Items.Add("NOMDEP", "NOMDEP", TiposDeControl.Numerico5).Oculto = true;

            DGDatos.Items.Add("MONTO", "MONTO", TiposDeControl.Numerico5);
            DGDatos.Items.Add("SALDO", "SALDO", TiposDeControl.Numerico5);

            // Esta sí estirada
            d = DGDatos.Items.Add("OBSERV", "OBSERV", TiposDeControl.Numerico5);
            d.Formato = "Fill";

            // ========= PANEL DE TOTALES =========
            DP.PH = EnvironmentHelper.Ent.PH;
            // Totals panel with count, total amount and total balance fields.
            d = DP.Items.Add("CANTID", "Cantidad:", TiposDeControl.Numerico5);
            d = DP.Items.Add("MONTOT", "Monto Total:", TiposDeControl.Numerico5);
            d = DP.Items.Add("SALTOT", "Saldo Total:", TiposDeControl.Numerico5);
            DP.ReCrearControles();
        }

        // =========================
        // REIMPRIMIR
        // =========================
        private void Reimprimir()
        {
            DataRow f = DGDatos.FilaSeleccionada;
            // If no row is selected, nothing happens.
            if (f == null)
                return;

            BEComprobantes Compro = new BEComprobantes(EnvironmentHelper.Ent);

            short l;
            string TipoCom;
            string codigo;

            // Takes 4 characters from position 3 of NROCOM as the talonario number and the first
            // character as the voucher letter. With 1-based Mid, "X-0003..." gives letter X and l
            // = 3.
            l = FuncionesComunes.NNInt16(FuncionesComunes.Mid(FuncionesComunes.NNString(f["NROCOM"]), 3, 4));
            TipoCom = FuncionesComunes.Mid(FuncionesComunes.NNString(f["NROCOM"]), 1, 1);
            codigo = FuncionesComunes.NNString(f["COMPRO"]);

            Compro.Codigo = codigo;
            // Codigo is set first and SetTalonario is called next. SeImprime, EsFiscal and Reporte
            // are read only after that.
            Compro.SetTalonario(TipoCom, l, 0);

            // There are three outcomes: a preview, a "no design" message when Reporte is empty, or
            // "not reprintable" for vouchers that are not printed or are fiscal.
            if (Compro.SeImprime && !Compro.EsFiscal)
            {
                if (Compro.Reporte != "")
                {
                    IntelliReport Reporte = new IntelliReport();
                    Reporte.Archivo = Compro.NroComGrabacion;
                    Reporte.Titulo = Compro.DescriCorta + " " + Compro.NroComMostrar;
                    Reporte.Asunto = Compro.DescriCorta + " " + Compro.NroComMostrar;
                    Reporte.Body = "Se adjunta " + Compro.DescriCorta + " " + Compro.NroComMostrar;
                    Reporte.PH = EnvironmentHelper.Ent.PH;
                    // ASIENT is not a configured grid column. It is read from the bound DataRow,
                    // so the query result must contain it.
                    Reporte.Ds = Sis.GetReportData(
                        FuncionesComunes.NNInt32(f["ASIENT"]),
                        Compro.Estilo,
                        Compro.Com.TABLA_,
                        FuncionesComunes.NNInt16((int)Compro.Tipo),
                        ""
                    );
                    // The layout comes from the voucher's stored report string. The preview then
                    // opens in the parent page, with NROCOM used three times as the panel's
                    // identifying texts.
                    Reporte.Rep.LoadFromString(Compro.Reporte);
                    ((MainNavPage)this.ParentPage).ShowPanel(
                        FuncionesComunes.NNString(f["NROCOM"]),
                        FuncionesComunes.NNString(f["NROCOM"]),
                        FuncionesComunes.NNString(f["NROCOM"]),
                        Reporte.Preview(false)
                    );
                    // The early return prevents the "not reprintable" message after a successful
                    // preview.
                    return;
                }
                else
                {
                    MessageBox.Show("Comprobante sin diseño definido.", "Error");
                    return;
                }
            }

            MessageBox.Show("Comprobante no reimprimible.", "Error");
        }
        #endregion

        #region "Diseñador"
        protected override void Dispose(bool disposing)
        {
            // Releases the designer container only on explicit disposal, then lets the base class
            // dispose the panel.
            if (disposing && components != null)
                components.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// MainFlow fills the panel and stacks the filters above the grid. The grid's height is
        /// kept between 600 and 1200. DP is docked at the bottom for the totals.
        /// </summary>
        private void InitializeComponent()
        {
            this.DPFiltros = new BaseControls.DataFlowPanel();
            this.DGDatos = new BaseControls.DataGrid();
            this.MainFlow = new Wisej.Web.FlowLayoutPanel();
            this.DP = new BaseControls.DataFlowPanel();
            ((System.ComponentModel.ISupportInitialize)(this.DGDatos)).BeginInit();
            this.MainFlow.SuspendLayout();
            this.SuspendLayout();
            // 
            // DPFiltros
            // 
            this.DPFiltros.AutoSize = true;
            this.DPFiltros.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.DPFiltros.Dock = Wisej.Web.DockStyle.Top;
            this.DPFiltros.EsFilterPanel = true;
            this.DPFiltros.Estado = EstadosPanel.Consulta;
            this.MainFlow.SetFillWeight(this.DPFiltros, 1);
            this.MainFlow.SetFlowBreak(this.DPFiltros, true);
            this.DPFiltros.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPFiltros.Location = new System.Drawing.Point(3, 3);
            this.DPFiltros.Name = "DPFiltros";
            this.DPFiltros.ShowHeader = true;
            this.DPFiltros.Size = new System.Drawing.Size(934, 30);
            this.DPFiltros.TabIndex = 0;
            this.DPFiltros.Text = "Filtros";
            this.DPFiltros.Titulo = "Filtros";
            this.DPFiltros.btnClicked += new BaseControls.DataFlowPanel.btnClickEventHandler(this.DPFiltros_HizoClick);
            // 
            // DGDatos
            // 
            this.DGDatos.AllowUserToResizeRows = false;
            this.MainFlow.SetFillWeight(this.DGDatos, 1);
            this.MainFlow.SetFlowBreak(this.DGDatos, true);
            this.DGDatos.Location = new System.Drawing.Point(3, 39);
            this.DGDatos.MaximumSize = new System.Drawing.Size(0, 1200);
            this.DGDatos.MinimumSize = new System.Drawing.Size(0, 600);
            this.DGDatos.Name = "DGDatos";
            this.DGDatos.ScrollBars = Wisej.Web.ScrollBars.Vertical;
            this.DGDatos.Size = new System.Drawing.Size(934, 600);
            this.DGDatos.TabIndex = 0;
            // 
            // MainFlow
            // 
            this.MainFlow.AutoScroll = true;
            this.MainFlow.AutoSize = true;
            this.MainFlow.Controls.Add(this.DPFiltros);
            this.MainFlow.Controls.Add(this.DGDatos);
            this.MainFlow.Dock = Wisej.Web.DockStyle.Fill;
            this.MainFlow.Location = new System.Drawing.Point(0, 0);
            this.MainFlow.Name = "MainFlow";
            this.MainFlow.Size = new System.Drawing.Size(940, 681);
            this.MainFlow.TabIndex = 0;
            // 
            // DP
            // 
            this.DP.AutoSize = true;
            this.DP.Dock = Wisej.Web.DockStyle.Bottom;
            this.DP.Location = new System.Drawing.Point(0, 681);
            this.DP.MinimumSize = new System.Drawing.Size(0, 20);
            this.DP.Name = "DP";
            this.DP.Size = new System.Drawing.Size(940, 20);
            this.DP.TabIndex = 1;
            // 
            // ConsultaPedPanel
            // 
            this.Controls.Add(this.MainFlow);
            this.Controls.Add(this.DP);
            this.Name = "ConsultaPedPanel";
            this.Size = new System.Drawing.Size(940, 701);
            ((System.ComponentModel.ISupportInitialize)(this.DGDatos)).EndInit();
            this.MainFlow.ResumeLayout(false);
            this.MainFlow.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
