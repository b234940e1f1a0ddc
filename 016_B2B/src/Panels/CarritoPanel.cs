/*
 * Lists cart lines for a chosen client in a Wisej grid, shows their summed quantity in a footer
 * and can print the same rows as a FastReport preview. The constructor builds the designer
 * controls, wires the filter panel's events, then ConfigurarControles declares the filter items,
 * grid columns and footer field. A search, by button or tool, runs Consultar, which keeps the
 * result in dtCart. Printing reads that stored table, so it does nothing until a query has run.
 * The client combo is limited by whether the user is a client, a seller or neither.
 */
using System;
using SylaVel;
using Wisej.Web;
using System.Drawing;
using System.Data;
using Comunes;
using BaseControls;
using FastReport.Table;
using SylaVel.Mail;
using BE_Stock;
using BE_Comprobantes;
using BE_Cuentas;

namespace B2B.Panels
{
	public class CarritoPanel : BasePanel
    {
        private Sistema Sis = null;
        private BEComproNoCon ComproNoConHelper = null;
        private DataTable dtCart;

        public CarritoPanel()
		{
			InitializeComponent();
            this.Sis = new Sistema(EnvironmentHelper.Ent);
            this.ComproNoConHelper = new BEComproNoCon(EnvironmentHelper.Ent);
            // InitializeComponent already subscribes this handler; removing one subscription
            // before adding leaves exactly one, so a click does not run Consultar or the print
            // twice.
            this.DPFiltros.btnClicked -= this.DPFiltros_HizoClick;
            this.DPFiltros.btnClicked += this.DPFiltros_HizoClick;
            this.DPFiltros.NecesitoComboBox += this.DPFiltros_NecesitoComboBox;
            this.DPFiltros.ToolClick += this.DPFiltros_ToolClick;
            this.DPFiltros.ToolClicked += this.DPFiltros_ToolClicked;
            this.DGDatos.CellFormatting += this.DGDatos_CellFormatting;

            this.ConfigurarControles();
        }

        private void DGDatos_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // Quantities are shown as whole numbers with the culture's group separator, e.g. 1234
            // shows as "1,234" in en-US.
            if (DGDatos.Columns[e.ColumnIndex].Name == "CANTID" && e.Value != null)
            {
                e.Value = Convert.ToInt32(e.Value).ToString("N0");
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                DGDatos.Columns[e.ColumnIndex].MinimumWidth = 20;
            }
            if (DGDatos.Columns[e.ColumnIndex].Name == "FECHA")
            {
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                DGDatos.Columns[e.ColumnIndex].MinimumWidth = 20;
            }
            if (DGDatos.Columns[e.ColumnIndex].Name == "CODBAR")
            {
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                DGDatos.Columns[e.ColumnIndex].MinimumWidth = 30;
            }
            
        }

        /// <summary>
        /// The button names are the ones added to DPFiltros in ConfigurarControles.
        /// </summary>
        private void DPFiltros_HizoClick(string btnName)
        {
            if (btnName == "BUSCAR")
            {
                this.Consultar();
            }
            if (btnName == "PRINT")
            {
                // dtCart stays null until Consultar has returned a table.
                if (dtCart == null)
                {
                    return;
                }

                FastReportes r = new FastReportes();

                // Each report column gets a field name, a header and a width; the hidden grid
                // columns CLIENTE_NOM and CODART are printed here.
                r.Items.Clear();
                r.Items.Add("CLIENTE_NOM", "Cliente", 20);
                r.Items.Add("FECHA", "Fecha", 10);
                r.Items.Add("CANTID", "Cantidad", 10);
                r.Items.Add("CODART", "Código", 20);
                r.Items.Add("DESCRI", "Descripción", 40);
                r.dv = dtCart.DefaultView;
                r.Imagen = FuncionesFront.ByteToImage(EnvironmentHelper.Ent.Logo);
                r.Titulo = "Listado de Articulos";
                r.Fecha = "Fecha: " + Comunes.FuncionesComunes.Now().ToShortDateString();
                // This counts rows, not units: three lines with quantities 2, 5 and 1 print
                // "Total: 3", while the footer shows 8.
                r.Total = "Total: " + dtCart.Rows.Count.ToString();
                r.PieDePagina = EnvironmentHelper.Ent.Empresa.NOMBRE_ + " Usuario: " + EnvironmentHelper.Ent.Usuario.NOMBRE_;

                ((MainNavPage)this.ParentPage).ShowPanel("Reporte", "Reporte", "Reporte", r.PreView());
            }
        }

        private void DPFiltros_ToolClick(object sender, ToolClickEventArgs e)
        {

            switch (e.Tool.Name)
            {
                case "Clear":
                    // Empties the filter control that owns the tool, looked up by that control's
                    // name.
                    this.DPFiltros.Items[e.Tool.Control.Name].Control.Text = "";
                    break;

                case "Limpiar":
                    this.DPFiltros.Limpiar();
                    break;

                case "Buscar":
                    this.Consultar();
                    break;
            }
        }

        /// <summary>
        /// This handler only reacts to the Clear tool.
        /// </summary>
        private void DPFiltros_ToolClicked(ToolClickEventArgs t)
        {
            switch (t.Tool.Name)
            {

                case "Clear":
                    this.DPFiltros.Items[t.Tool.Control.Name].Control.Text = "";
                    break;
            }
        }

        private void DPFiltros_NecesitoComboBox(DataItem d, ref ComboBox cbox)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "CLIENTE":

                        CUENTAS cu = new CUENTAS(EnvironmentHelper.Ent);
                        // A client sees only their own account (e.g. " NUMINT = 57"), a seller
                        // sees the accounts whose VENDED is their number, and anyone else gets an
                        // empty filter.
                        cu.Consultar(cu.dt, (EnvironmentHelper.SoyCliente ? " NUMINT = " + EnvironmentHelper.Ent.CuentaB2B.NUMINT_.ToString() : EnvironmentHelper.SoyVendedor ? " VENDED=" + EnvironmentHelper.Ent.VendedorB2B.NUMERO_.ToString() : ""));

                        cbox.DataSource = cu.dt;
                        cbox.ValueMember = "NUMINT";
                        cbox.DisplayMember = "NOMBRE";
                        if (EnvironmentHelper.SoyCliente)
                        {
                            // Removing the combo's tools keeps a client on their own account,
                            // together with the read-only item set in ConfigurarControles.
                            cbox.Tools.Clear();
                        }
                        break;
                }
            }
            catch (Exception ex)
            {
                // Load errors are shown to the user instead of propagating out of the event.
                Wisej.Web.MessageBox.Show(ex.Message);
            }
        }

        private void Consultar()
        {
            // The filter values come from the controls in DPFiltros.
            dtCart = this.ComproNoConHelper.ConsultarCarrito(this.DPFiltros.Filtros);
            DGDatos.DSource = dtCart;
            DGDatos.SetearGrilla();
            if (dtCart != null)
            {
                // With no rows, Compute returns DBNull, whose text is empty, so the footer is
                // blank.
                this.DP.Items["CANTID"].Control.Text = dtCart.Compute("SUM(CANTID)", "").ToString();
            }
        }

        private void ConfigurarControles()
        {
            ///FILTROS
            this.DPFiltros.PH = EnvironmentHelper.Ent.PH;
            // A client's client filter is read-only, since the combo only holds their own account.
            if (EnvironmentHelper.SoyCliente)
            {
                this.DPFiltros.Items.Add("CLIENTE", "Cliente:", TiposDeControl.cuadro_combinado).SoloLectura = true;
            }
            else
            {
                this.DPFiltros.Items.Add("CLIENTE", "Cliente:", TiposDeControl.cuadro_combinado);
            }
            this.DPFiltros.Items.Add("BUSCAR", "Buscar", TiposDeControl.boton);
            this.DPFiltros.Items.Add("PRINT", "Imprimir", TiposDeControl.boton);
            // Controls are built only here, so every item must be added before this call.
            this.DPFiltros.ReCrearControles();
            ///DATAGRID
            this.DGDatos.PH = EnvironmentHelper.Ent.PH;
            this.DGDatos.Items.Add("CLIENTE_NOM", "Cliente").Oculto = true;
            this.DGDatos.Items.Add("CODART", "Código").Oculto = true;
            this.DGDatos.Items.Add("FECHA", "Fecha").Formato = "dd/MM/yyyy";
            DataItem diDESCRI = this.DGDatos.Items.Add("DESCRI", "Descripción");
            // "Fill" makes the description column take the grid's remaining width.
            diDESCRI.Formato = "Fill";
            this.DGDatos.Items.Add("CODBAR", "Cód. Barra");
            this.DGDatos.Items.Add("CANTID", "Cantidad");
            ///PIE
            this.DP.PH = EnvironmentHelper.Ent.PH;
            // Read back by name in Consultar, so this key must stay "CANTID".
            this.DP.Items.Add("CANTID", "Cantidad total:", TiposDeControl.txt);
            this.DP.ReCrearControles();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Stacks the filter panel, grid and footer in MainFlow, each on its own row through the
        /// flow breaks; the grid is capped at 500 pixels high.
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
            this.DPFiltros.EsFilterPanel = true;
            this.DPFiltros.Estado = BaseControls.EstadosPanel.Consulta;
            this.MainFlow.SetFillWeight(this.DPFiltros, 1);
            this.MainFlow.SetFlowBreak(this.DPFiltros, true);
            this.DPFiltros.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPFiltros.Location = new System.Drawing.Point(3, 3);
            this.DPFiltros.Name = "DPFiltros";
            this.DPFiltros.ShowHeader = true;
            this.DPFiltros.Size = new System.Drawing.Size(794, 30);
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
            this.DGDatos.MaximumSize = new System.Drawing.Size(0, 500);
            this.DGDatos.Name = "DGDatos";
            this.DGDatos.ScrollBars = Wisej.Web.ScrollBars.Vertical;
            this.DGDatos.Size = new System.Drawing.Size(794, 434);
            this.DGDatos.TabIndex = 0;
            // 
            // MainFlow
            // 
            this.MainFlow.AutoScroll = true;
            this.MainFlow.Controls.Add(this.DPFiltros);
            this.MainFlow.Controls.Add(this.DGDatos);
            this.MainFlow.Controls.Add(this.DP);
            this.MainFlow.Dock = Wisej.Web.DockStyle.Fill;
            this.MainFlow.Location = new System.Drawing.Point(0, 0);
            this.MainFlow.Name = "MainFlow";
            this.MainFlow.Size = new System.Drawing.Size(800, 800);
            this.MainFlow.TabIndex = 0;
            // 
            // DP
            // 
            this.DP.AutoSize = true;
            this.MainFlow.SetFillWeight(this.DP, 1);
            this.MainFlow.SetFlowBreak(this.DP, true);
            this.DP.Location = new System.Drawing.Point(3, 479);
            this.DP.Name = "DP";
            this.DP.Size = new System.Drawing.Size(794, 2);
            this.DP.TabIndex = 1;
            // 
            // CarritoPanel
            // 
            this.Controls.Add(this.MainFlow);
            this.Name = "CarritoPanel";
            this.Size = new System.Drawing.Size(800, 800);
            ((System.ComponentModel.ISupportInitialize)(this.DGDatos)).EndInit();
            this.MainFlow.ResumeLayout(false);
            this.MainFlow.PerformLayout();
            this.ResumeLayout(false);

		}
        private System.ComponentModel.IContainer components;
        private DataGrid DGDatos;
        private FlowLayoutPanel MainFlow;
        private DataFlowPanel DPFiltros;
        private DataFlowPanel DP;
    }
}
