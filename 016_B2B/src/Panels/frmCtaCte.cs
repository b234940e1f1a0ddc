/*
 * Shows current-account movements filtered by account type, account, dates, balance range and
 * overdue status, with a grid of results and a summary strip. On Load it creates the helpers and
 * wires the DPFiltros events. It then sets the account type from Tipo, builds the filter items,
 * the grid columns and the summary items, and applies the filter defaults. Searching passes
 * DPFiltros.Filtros to BECuentas.ConsultarCuentasCorrientes, binds the returned table to DG, and
 * PersonalizarGrilla writes the account count and total balance into DP. Tipo is shared state: the
 * CUENTA lookup is built from it, so every type change here is followed by reloading that lookup.
 */
using BaseControls;
using Wisej.Web;
using Comunes;
using System.ComponentModel;
using System.Collections.Generic;
using BE_Cuentas;
using SylaVel;
using System;
using System.Data;
using System.Drawing;
using System.Linq;

namespace B2B.Panels
{
    public class frmCtaCte : BasePanel
    {
        /// <summary>
        /// Read once on Load to set the initial account type, then overwritten by SetTipoCuenta
        /// whenever the type is forced or changed.
        /// </summary>
        public short Tipo;

        Sistema Sis;
        BECuentas CtaCteHelper;
        /// <summary>
        /// Only reassigned for type ids above zero, so it keeps its previous value when a
        /// non-positive id is chosen.
        /// </summary>
        TIPOCUENTA TipCta;
        Dictionary<string, object> DiccionarioFP;

        /// <summary>
        /// Result of the last query; PersonalizarGrilla reads it, so it is only valid after
        /// Consultar has assigned it.
        /// </summary>
        DataTable dtCuentas;


        private IContainer components;
        private DataFlowPanel DPFiltros;
        private FlowLayoutPanel MainFlow;
        private DataFlowPanel DP;
        private DataGrid DG;

        public frmCtaCte()
        {
            InitializeComponent();

            Load += FrmCtaCte_Load;
        }

        private void FrmCtaCte_Load(object sender, EventArgs e)
        {
            // The helpers are created before the handlers are attached and the defaults are
            // applied, because the lookup handler reads Sis.
            Sis = new Sistema(EnvironmentHelper.Ent);
            CtaCteHelper = new BECuentas(EnvironmentHelper.Ent);

            DPFiltros.btnClicked += new DataFlowPanel.btnClickEventHandler(this.DPFiltros_HizoClick);
            DPFiltros.ToolClick += new ToolClickEventHandler(this.DPFiltros_ToolClick);
            DPFiltros.ToolClicked += new DataFlowPanel.ToolClickedEventHandler(this.DPFiltros_ToolClicked);
            DPFiltros.NecesitoBuscadorHelper += new DataFlowPanel.NecesitoBuscadorHelperEventHandler(DPFiltros_NecesitoBuscadorHelper);
            DPFiltros.NecesitoValorPorDefecto += new DataFlowPanel.NecesitoValorPorDefectoEventHandler(this.DPFiltros_NecesitoValorPorDefecto);
            DPFiltros.NecesitoComboBox += new DataFlowPanel.NecesitoComboBoxEventHandler(this.DPFiltros_NecesitoComboBox);

            DG.CellFormatting += new DataGridViewCellFormattingEventHandler(this.DG_CellFormatting);

            //Configurando controles
            this.SetTipoCuenta(Tipo);

            ConfigurarControles();

            DPFiltros.SetearValoresPorDefecto();

            // ComboChange is attached only after the defaults are applied, so setting the default
            // account type does not reload the account lookup a second time.
            DPFiltros.ComboChange += new DataFlowPanel.ComboChangeEventHandler(this.DPFiltros_ComboChange);
        }

        #region EVENTOS DE DATA FLOW

        /// <summary>
        /// The names match the BUSCAR and LIMPIA button items added in ConfigurarControles.
        /// </summary>
        private void DPFiltros_HizoClick(string btnName)
        {
            if (btnName == "BUSCAR") Consultar();
            if (btnName == "LIMPIA") DPFiltros.Limpiar();
        }

        private void DPFiltros_ToolClick(object sender, Wisej.Web.ToolClickEventArgs e)
        {
            switch (e.Tool.Name)
            {
                case "Limpiar":
                    DPFiltros.Limpiar();
                    break;
                case "Clear":
                    // Looks up the filter item by the attached control's name, so the item key and
                    // the control name must be the same.
                    DPFiltros.Items[e.Tool.Control.Name].Control.Text = "";
                    break;
                case "Buscar":
                    Consultar();
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Repeats only the Clear case of DPFiltros_ToolClick, for the ToolClicked event.
        /// </summary>
        private void DPFiltros_ToolClicked(Wisej.Web.ToolClickEventArgs t)
        {
            switch (t.Tool.Name)
            {
                case "Clear":
                    DPFiltros.Items[t.Tool.Control.Name].Control.Text = "";
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Only the CUENTA item gets a helper; for any other item, or when the call throws, bh is
        /// left as passed in and the error is shown in a message box.
        /// </summary>
        private void DPFiltros_NecesitoBuscadorHelper(DataItem d, ref IBuscadorHelper bh)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "CUENTA":
                        // Uses the current Tipo, so the lookup always reflects the last
                        // SetTipoCuenta call.
                        bh = Sis.GetBusHelperCuentas(Tipo);
                        break;
                }
            }
            catch (Exception ex)
            {
                Wisej.Web.MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Rebuilds the list on every call: all TIPOCUENTA rows plus two extra rows with values -2
        /// and -3. Those negative values reach SetTipoCuenta through ComboChange and are stored in
        /// Tipo without validating a TIPOCUENTA.
        /// </summary>
        private void DPFiltros_NecesitoComboBox(DataItem d, ref Wisej.Web.ComboBox cbo)
        {
            cbo.Items.Clear();

            TIPOCUENTA TipoCuenta = new TIPOCUENTA(EnvironmentHelper.Ent);
            TipoCuenta.Consultar();

            DataRow row = TipoCuenta.dt.NewRow();
            row["NUMERO_"] = -2;
            row["NOMBRE_"] = "* Todos los deudores *";
            TipoCuenta.dt.Rows.Add(row);
            row = TipoCuenta.dt.NewRow();
            row["NUMERO_"] = -3;
            row["NOMBRE_"] = "* Todos los acreedores *";
            TipoCuenta.dt.Rows.Add(row);

            cbo.DataSource = TipoCuenta.dt;
            // DisplayMember and ValueMember name TIPOCUENTA's own columns, NOMBRE_ and NUMERO_.
            cbo.DisplayMember = "NOMBRE_";
            cbo.ValueMember = "NUMERO_";
        }

        /// <summary>
        /// For TIPCTA, client users get type 2 with the combo hidden and the account label
        /// "Proveedor:"; vendor users get type 1 with the combo disabled and the label "Cliente:".
        /// If both flags are true the vendor block runs last, so Tipo ends as 1.
        /// </summary>
        private void DPFiltros_NecesitoValorPorDefecto(DataItem d)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "TIPCTA":
                        if (EnvironmentHelper.SoyCliente)
                        {
                            d.ValorPK = 2;
                            SetTipoCuenta(2);
                            d.SoloLectura = true;
                            d.Control.Visible = false;
                            DPFiltros.SetLabel(DPFiltros.Items["CUENTA"], "Proveedor:");
                        }
                        if (EnvironmentHelper.SoyVendedor)
                        {
                            d.ValorPK = 1;
                            SetTipoCuenta(1);
                            d.SoloLectura = true;
                            d.Control.Enabled = false;
                            DPFiltros.SetLabel(DPFiltros.Items["CUENTA"], "Cliente:");
                        }
                        // Runs even when neither flag is set, so the lookup is rebuilt from
                        // whatever Tipo currently holds.
                        DPFiltros.RecargarBuscadorHelper(DPFiltros.Items["CUENTA"]);
                        break;
                    default:
                        break;
                }
            }
            catch (Exception ex)
            {
                Wisej.Web.MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Choosing a type updates Tipo and reloads the account lookup; for example choosing the -2
        /// entry sets Tipo to -2 and skips validation.
        /// </summary>
        private void DPFiltros_ComboChange(DataItem d)
        {
            switch (d.Nombre)
            {
                case "TIPCTA":
                    SetTipoCuenta(d.ValInt16);
                    DPFiltros.RecargarBuscadorHelper(DPFiltros.Items["CUENTA"]);
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Runs for each cell being painted, so the column styles and widths below are reapplied on
        /// every call.
        /// </summary>
        private void DG_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            foreach (DataGridViewColumn column in DG.Columns.Cast<DataGridViewColumn>())
            {
                column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
            }
            DG.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            DG.Columns["CTACTE"].MaximumWidth = 90;
            DG.Columns["NOMBRE"].MinimumWidth = 275;
            DG.Columns["FECHA"].MaximumWidth = 100;
            DG.Columns["FECVEN"].MaximumWidth = 100;
            DG.Columns["DIAS"].MaximumWidth = 70;
            DG.Columns["CONCEP"].MinimumWidth = 200;

            // Amount columns are parsed as double and shown as currency; a value that does not
            // parse, including null, keeps its original text.
            if (e.ColumnIndex == DG.Columns["TOTAL"].Index || e.ColumnIndex == DG.Columns["SALDO"].Index || e.ColumnIndex == DG.Columns["SALTOT"].Index)
            {
                double valor;
                if (double.TryParse(e.Value?.ToString(), out valor))
                {
                    e.Value = valor.ToString("C");
                }

                if (e.ColumnIndex == DG.Columns["SALDO"].Index)
                {
                    // A SALDO cell is red when the row has no CONCEP.
                    if (string.IsNullOrEmpty(DG.Rows[e.RowIndex].Cells["CONCEP"].Value?.ToString()))
                    {
                        e.CellStyle.ForeColor = Color.Red;
                    }
                }
            }

            // A row with a NOMBRE but no SALDO is styled as an account header, with CTACTE and
            // NOMBRE in bold blue.
            if (!string.IsNullOrEmpty(DG.Rows[e.RowIndex].Cells["NOMBRE"].Value?.ToString()))
            {
                if (string.IsNullOrEmpty(DG.Rows[e.RowIndex].Cells["SALDO"].Value?.ToString()))
                {
                    if (e.ColumnIndex == DG.Columns["CTACTE"].Index || e.ColumnIndex == DG.Columns["NOMBRE"].Index)
                    {
                        e.CellStyle.Font = new Font("@default", 12, FontStyle.Bold);
                        e.CellStyle.ForeColor = Color.Blue;
                    }
                }
            }

            // Rows that carry a SALDO have their CTACTE and NOMBRE cell values cleared, so the
            // account number and name show only on the header row.
            if (!string.IsNullOrEmpty(DG.Rows[e.RowIndex].Cells["SALDO"].Value?.ToString()))
            {
                DG.Rows[e.RowIndex].Cells["CTACTE"].Value = null;
                DG.Rows[e.RowIndex].Cells["NOMBRE"].Value = "";
            }
        }

        #endregion

        #region FUNCIONES PRIVADAS

        /// <summary>
        /// Items are added first and ReCrearControles is then called to create their controls; the
        /// FECDSD and COMVEN defaults are assigned after that.
        /// </summary>
        void ConfigurarControles()
        {
            #region DATAFLOW PANEL

            DPFiltros.PH = EnvironmentHelper.Ent.PH;
            DPFiltros.Items.Add("TIPCTA", "Tipo CC:", TiposDeControl.Combo, 0, true, null, null, null).AceptaNulos = false;
            DPFiltros.Items.Add("CUENTA", "Cuenta:", TiposDeControl.AyudaCombo, 0, true, null, typeof(System.Int32), null, null, false, 0, 0, "", true).Grupo = "Filtros";
            DPFiltros.Items.Add("FECDSD", "Desde:", TiposDeControl.Fecha, 0, true, null, typeof(System.DateTime), null).Grupo = "Filtros";
            DPFiltros.Items.Add("FECHST", "Hasta:", TiposDeControl.Fecha, 0, true, null, System.Type.GetType("System.Date"), null).Grupo = "Filtros";
            DPFiltros.Items.Add("SALDSD", "Saldo desde:", TiposDeControl.Numerico, 0, true, null, typeof(System.Decimal), null).Grupo = "Filtros";
            DPFiltros.Items.Add("SALHST", "Saldo hasta:", TiposDeControl.Numerico, 0, true, null, typeof(System.Decimal), null).Grupo = "Filtros";
            DPFiltros.Items.Add("COMVEN", "Comprobantes Vencidos", TiposDeControl.CheckBox, 0, false, null, typeof(System.Boolean), null).Grupo = "Filtros";
            DPFiltros.Items.Add("BUSCAR", "Buscar", TiposDeControl.BotonAceptar, 0, true);
            DPFiltros.Items.Add("LIMPIA", "Limpiar Filtros", TiposDeControl.BotonAceptar, 0, true);

            DPFiltros.ReCrearControles();

            // Starts the date range on January 1 of the current year.
            DPFiltros.Items["FECDSD"].Valor = new DateTime(DateTime.Now.Year, 1, 1);
            DPFiltros.Items["COMVEN"].Valor = false;

            #endregion

            #region DATAGRID

            DG.PH = EnvironmentHelper.Ent.PH;
            DG.EsAgrupada = true;

            // These keys must match the column names returned by the query, since
            // DG_CellFormatting and PersonalizarGrilla index columns by them.
            DG.Items.Add("CTACTE", "Número");
            DG.Items.Add("NOMBRE", "Nombre", TiposDeControl.TextBox, 0, true, null, null, null).Formato = "Fill";
            DG.Items.Add("FECHA", "Fec. Comp.", TiposDeControl.TextBox, 0, true, null, null, null).Formato = "dd/MM/yyyy";
            DG.Items.Add("FECVEN", "Fec. Ven.", TiposDeControl.TextBox, 0, true, null, null, null).Formato = "dd/MM/yyyy";
            DG.Items.Add("DIAS", "Días");
            DG.Items.Add("CONCEP", "Nro. Compro.");
            DG.Items.Add("TOTAL", "Total");
            DG.Items.Add("SALTOT", "Saldo");
            DG.Items.Add("SALDO", "Sal. Acum.", TiposDeControl.TextBox, 0, true, null, null, null).Formato = "Fill";

            #endregion

            #region DATAFLOW PANEL

            DP.PH = EnvironmentHelper.Ent.PH;
            // CANTID and SALTOT are filled by PersonalizarGrilla; the two Espacio items only
            // separate them.
            DP.Items.Add("CANTID", "Cantidad:", TiposDeControl.TextBox);
            DP.Items.Add("", "", TiposDeControl.Espacio);
            DP.Items.Add("", "", TiposDeControl.Espacio);
            DP.Items.Add("SALTOT", "Saldo Total:");

            DP.ReCrearControles();

            #endregion
        }

        /// <summary>
        /// The order matters: the result is bound and the grid set up before PersonalizarGrilla
        /// reads dtCuentas for the totals.
        /// </summary>
        void Consultar()
        {
            //Contruyo diccionario de filtros
            DiccionarioFP = DPFiltros.Filtros;

            dtCuentas = CtaCteHelper.ConsultarCuentasCorrientes(DiccionarioFP);

            DG.DSource = dtCuentas;
            DG.SetearGrilla();

            PersonalizarGrilla();
        }

        /// <summary>
        /// Ids of zero or less, such as the -2 and -3 combo entries, are stored in Tipo but leave
        /// TipCta unchanged.
        /// </summary>
        void SetTipoCuenta(short id)
        {
            this.Tipo = id;
            if (id > 0)
            {
                TipCta = new TIPOCUENTA(EnvironmentHelper.Ent)
                {
                    NUMERO_ = id
                };
                TipCta.Validar();
            }
        }

        /// <summary>
        /// SALTOT values are summed with DBNull counted as 0. Accounts are counted each time CTACTE
        /// differs from the previous row, which assumes rows come grouped by account; for example
        /// CTACTE 5, 5, 7, 5 counts 3. Because cc starts at 0, leading rows with account 0 are not
        /// counted.
        /// </summary>
        private void PersonalizarGrilla()
        {
            //Sumar TOTAL
            double SaldoTotal = 0;
            int cantidad = 0;
            int cc = 0;
            if(dtCuentas.Rows.Count > 0)
            {
                foreach (DataRow row in dtCuentas.Rows)
                {
                    SaldoTotal = SaldoTotal + FuncionesComunes.NNDouble(row["SALTOT"] is DBNull ? 0 : FuncionesComunes.NNDouble(row["SALTOT"]));

                    if (FuncionesComunes.NNInt32(row["CTACTE"]) != cc)
                    {
                        cc = FuncionesComunes.NNInt32(row["CTACTE"]);
                        cantidad++;
                    }
                }
            }

            DP.Items["CANTID"].Valor = cantidad;
            DP.Items["SALTOT"].Valor = SaldoTotal.ToString("C");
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
        /// DG sits between the filter panel and the summary inside MainFlow, with flow breaks so
        /// each occupies its own row.
        /// </summary>
        private void InitializeComponent()
        {
            DPFiltros = new BaseControls.DataFlowPanel();
            MainFlow = new Wisej.Web.FlowLayoutPanel();
            DG = new BaseControls.DataGrid();
            DP = new BaseControls.DataFlowPanel();
            MainFlow.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(DG)).BeginInit();
            SuspendLayout();
            // 
            // DPFiltros
            // 
            DPFiltros.AutoSize = true;
            DPFiltros.Dock = Wisej.Web.DockStyle.Top;
            DPFiltros.EsFilterPanel = true;
            DPFiltros.Estado = EstadosPanel.Filtro;
            MainFlow.SetFillWeight(DPFiltros, 1);
            MainFlow.SetFlowBreak(DPFiltros, true);
            DPFiltros.HeaderBackColor = Color.CadetBlue;
            DPFiltros.Location = new System.Drawing.Point(3, 3);
            DPFiltros.Name = "DPFiltros";
            DPFiltros.ShowHeader = true;
            DPFiltros.Size = new System.Drawing.Size(1094, 30);
            DPFiltros.TabIndex = 0;
            DPFiltros.Text = "Filtros";
            DPFiltros.Titulo = "Filtros";
            // 
            // MainFlow
            // 
            MainFlow.AutoSize = true;
            MainFlow.Controls.Add(DPFiltros);
            MainFlow.Controls.Add(DG);
            MainFlow.Controls.Add(DP);
            MainFlow.Dock = Wisej.Web.DockStyle.Fill;
            MainFlow.Location = new System.Drawing.Point(0, 0);
            MainFlow.Name = "MainFlow";
            MainFlow.Size = new System.Drawing.Size(1100, 588);
            MainFlow.TabIndex = 0;
            // 
            // DG
            // 
            DG.Dock = Wisej.Web.DockStyle.Fill;
            MainFlow.SetFillWeight(DG, 1);
            MainFlow.SetFlowBreak(DG, true);
            DG.Location = new System.Drawing.Point(3, 39);
            DG.MaximumSize = new System.Drawing.Size(0, 1200);
            DG.MinimumSize = new System.Drawing.Size(0, 590);
            DG.Name = "DG";
            DG.Size = new System.Drawing.Size(1094, 590);
            DG.TabIndex = 0;
            // 
            // DP
            // 
            DP.Dock = Wisej.Web.DockStyle.Bottom;
            DP.Location = new System.Drawing.Point(3, 635);
            DP.MinimumSize = new System.Drawing.Size(0, 20);
            DP.Name = "DP";
            DP.Size = new System.Drawing.Size(1100, 20);
            DP.TabIndex = 6;
            // 
            // frmCtaCte
            // 
            Controls.Add(MainFlow);
            Name = "frmCtaCte";
            Size = new System.Drawing.Size(1100, 588);
            MainFlow.ResumeLayout(false);
            MainFlow.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(DG)).EndInit();
            ResumeLayout(false);
            PerformLayout();

        }
    }
}
