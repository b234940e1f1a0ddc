/*
 * Runs an ordering screen: the filter panel drives article searches into the DG grid, and rows
 * from that grid, or lines of an uploaded text file, are added through ComproNoConHelper to a
 * per-customer cart shown in DGProductosPedidos with its totals. Every cart change goes through
 * the helper and is followed by RefrescarCarrito, which recalculates totals, rebinds the cart grid
 * and rechecks the credit limit. The helpers are created in the Load handler, so
 * ConfigurarControles, SetCliente and every event handler depend on Load having run first.
 * SetCliente keeps the helper's account number in step with the logged-in customer or the CLIENT
 * filter combo. Finishing the order validates it, checks credit and stock, saves it and reloads
 * the cart.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Linq;

using BaseControls;
using BE_Comprobantes;
using BE_Cuentas;
using SylaVel;
using Comunes;
using Wisej.Web;

using BE_Stock;

namespace B2B.Panels
{
    public class PedidoFarmaPanel : BasePanel
    {

        #region Atributos

        /// <summary>
        /// Queried in ConfigurarControles for the name of the control type of the attribute chosen
        /// by the PEDB2B parameter; that name decides whether the OPCION filter is added.
        /// </summary>
        readonly ATRIBUTOS_TIPOS atTipos = new ATRIBUTOS_TIPOS(EnvironmentHelper.Ent);

        /// <summary>
        /// Code given to ComproNoConHelper in the Load handler, naming the comprobante on which the
        /// cart and the saved order are built.
        /// </summary>
        public string Compro = "XXX";
        public string ComproFAC = "FAC";
        private DataTable dt;
        private Dictionary<string, object> filtros;
        /// <summary>
        /// These three are created in the Load handler, not in the constructor; ConfigurarControles
        /// and every handler read them, so none of them may run before Load.
        /// </summary>
        public BEStock StockHelper;
        public BEComproNoCon ComproNoConHelper;
        public Sistema Sis;
        public bool RetiraXReparto;

        /// <summary>
        /// Attribute number used as the ATRIBUTO filter when the SUBRUB combo is filled.
        /// DG_CellMouseEnter declares a local of the same name that holds cell text and hides this
        /// field there.
        /// </summary>
        public int monodroga = 3;

        /// <summary>
        /// The row whose typed quantity the last leave of a cell added to the cart, so that the
        /// click on its add button that caused that leave adds nothing more.
        /// </summary>
        private DataGridViewRow filaAgregadaAlSalir;

        private System.ComponentModel.IContainer components;
        private Wisej.Web.FlowLayoutPanel MainFlow;
        private BaseControls.DataFlowPanel dp1;
        private BaseControls.DataFlowPanel DPFiltros;
        private BaseControls.DataGrid DG;
        private BaseControls.DataFlowPanel Carrito;
        private BaseControls.DataFlowPanel DPResumenTotales;
        private BaseControls.ButtomModel btnFinalizarPedido;
        private BaseControls.DataGrid DGProductosPedidos;
        private BaseControls.ButtomModel btnLimpiarPedido;
        private Wisej.Web.Label Pie;
        private BaseControls.CheckBoxModel chkRetirarXReparto;

        /// <summary>
        /// Kind of uploaded order file; it picks which system-parameter text holds the substring
        /// positions used by ProcesarLinea.
        /// </summary>
        enum TipoPedido
        {
            Gema = 1,
            Nova = 2,
            Farma = 3
        }
        /// <summary>
        /// Keys match the names of the three upload controls created in ConfigurarControles, so the
        /// name of the control that raised the upload selects the kind. An unknown name leaves the
        /// default value 0, which is none of the three members.
        /// </summary>
        private readonly Dictionary<string, TipoPedido> nombreTipoPedidoMap = new Dictionary<string, TipoPedido>
        {
            {"GEMA", TipoPedido.Gema},
            {"NOVA", TipoPedido.Nova},
            {"FARMA", TipoPedido.Farma}
        };
        #endregion

        #region Constructores

        /// <summary>
        /// Builds the designer controls and wires Load; the helpers are not created here, so the
        /// constructor reads only the environment's account when it shows the alert for a customer
        /// whose HABILI_ flag is true.
        /// </summary>
        public PedidoFarmaPanel()
        {
            this.InitializeComponent();
            this.Load += new System.EventHandler(this.PedidoFarmaPanel_Load);

            if (EnvironmentHelper.SoyCliente && EnvironmentHelper.Ent.CuentaB2B.HABILI_ == true) AlertBox.Show("Cliente inhabilitado para operar.", MessageBoxIcon.Error, true, System.Drawing.ContentAlignment.TopCenter, 10000, null, null, true);

        }

        /// <summary>
        /// Creates the helpers, sets cart header defaults (date now, currency and rate 1, LisPre
        /// number 1), wires events, then builds and fills the screen. Handlers are wired before
        /// ConfigurarControles, SetCliente and SetearValoresPorDefecto so any event those calls
        /// raise is handled. SetCliente precedes the defaults because the CLIENT default is read
        /// from the account number it sets, and Iniciar comes last so the stored cart is loaded
        /// once an account is known.
        /// </summary>
        private void PedidoFarmaPanel_Load(object sender, System.EventArgs e)
        {

            this.ComproNoConHelper = new BEComproNoCon(EnvironmentHelper.Ent) { Codigo = Compro };
            this.ComproNoConHelper.LisPre.NUMERO_ = 1;
            this.ComproNoConHelper.Cab.FECHA_ = DateTime.Now;
            this.ComproNoConHelper.Cab.MONEDA_ = 1;
            this.ComproNoConHelper.Cab.TASA_ = 1;
            // The helper works under this panel's UseCase.
            this.ComproNoConHelper.UseCase = this.UseCase;
            this.Sis = new Sistema(EnvironmentHelper.Ent);
            this.StockHelper = new BEStock(EnvironmentHelper.Ent);

            Pie.ForeColor = Color.Black;
            Pie.Font = new Font("Arial", 12, FontStyle.Bold);

            DPFiltros.btnClicked += new DataFlowPanel.btnClickEventHandler(DPFiltros_HizoClick);
            DPFiltros.NecesitoComboBox += new DataFlowPanel.NecesitoComboBoxEventHandler(DPFiltros_NecesitoComboBox);
            DPFiltros.KeyUp += new KeyEventHandler(DPFiltros_KeyUp);
            DPFiltros.NecesitoValorPorDefecto += DPFiltros_NecesitoValorPorDefecto;
            DPFiltros.ComboChange += new DataFlowPanel.ComboChangeEventHandler(DPFiltros_ComboChange);
            DPFiltros.ToolClicked += new DataFlowPanel.ToolClickedEventHandler(DPFiltros_ToolClick);
            DPFiltros.UploadControlUploated += DPFiltros_UploadControlUploated;

            // DataGrid_BotonClick serves both grids; DG has only the AGREGA button column and the
            // cart grid only ELIMIN, so each grid reaches only its own case.
            DG.BotonClick += DataGrid_BotonClick;
            DG.PresionoEnter += DG_PresionoEnter;
            // CellLeave is wired only on DG, so leaving a cell adds typed quantities only from the
            // search grid.
            DG.CellLeave += DataGrid_CellLeave;
            DG.CellFormatting += DG_CellFormatting;
            DG.CambioFilaSeleccionada += DG_CambioFilaSeleccionada;
            DG.CellMouseEnter += DG_CellMouseEnter;

            btnFinalizarPedido.Click += BtnFinalizarPedido_Click;

            DGProductosPedidos.BotonClick += DataGrid_BotonClick;
            DGProductosPedidos.CellMouseEnter += Carrito_CellMouseEnter;
            DGProductosPedidos.PresionoEnter += DGProductosPedidos_PresionoEnter;

            ConfigurarControles();
            SetCliente();
            DPFiltros.SetearValoresPorDefecto();
            Iniciar();
            // The trash button asks for confirmation and empties the cart only on Yes.
            btnLimpiarPedido.Click += (s, c) =>
            {
                if (MessageBox.Show("¿Desea vaciar el carrito?", "Vaciar Carrito", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    this.EliminarCarrito();
                }        
            };


        }
        #endregion

        #region Metodos

        //Metodo para agregar los productos del pedido en carrito al traer los datos de la DB
        public override void Iniciar()
        {
            
            // Reloads the selected customer's stored cart into the helper and redraws it; the cart
            // grid is set to accept drops.
            DGProductosPedidos.AllowDrop = true;
     
                ComproNoConHelper.CargoCarritoDelCliente();
                this.RefrescarCarrito();

        }

        /// <summary>
        /// Order matters: the date is reset to now before validation, then the credit limit and the
        /// stock are checked, and each stops the save after showing its own message. A Grabar
        /// result of 0 counts as failure; on success the cart is reloaded from storage and redrawn,
        /// so the panel shows whatever the helper holds after saving.
        /// </summary>
        private void BtnFinalizarPedido_Click(object sender, EventArgs e)
        {
            string msgerror = "";
            this.ComproNoConHelper.Cab.FECHA_ = DateTime.Now;
            
            if(this.ComproNoConHelper.Validar(ref msgerror) == true)
            {
                if (this.ControlLimiteSuperado()) return;

                if (this.ControlDeStockSuperado()) return;

                int ret = this.ComproNoConHelper.Grabar();
                if (ret == 0)
                {
                    MessageBox.Show("Error al grabar pedido.");
                    return;
                }

                MessageBox.Show("Pedido grabado con exito.");
                
                ComproNoConHelper.CargoCarritoDelCliente();
                this.RefrescarCarrito();
                
                
            }
            else
            {
                MessageBox.Show(msgerror);
            }
        }

        /// <summary>
        /// Returns true, after a message, when some article in the cart asks for more units than
        /// are free. Nothing is checked when SinCtrlStock is set, or when the comprobante neither
        /// takes stock out (AfectaStock with SIGSTK_ "-") nor commits it (ComprometeStock with
        /// SIGCPR_ "-").
        /// </summary>
        private bool ControlDeStockSuperado()
        {
            if (this.ComproNoConHelper.SinCtrlStock == true)
            {
                return false;
            }

            if ((this.ComproNoConHelper.AfectaStock == true && this.ComproNoConHelper.Com.SIGSTK_ == "-") || (this.ComproNoConHelper.ComprometeStock == true && this.ComproNoConHelper.Com.SIGCPR_ == "-"))
            {
                // Detail rows are grouped by CODART, so repeated lines of one article are summed.
                // Free stock is physical stock in the user's DEPOSI_ minus committed stock:
                // physical 20, committed 15 and two lines of 3 give 5 < 6, so the first such
                // article stops the order.
                var artagrupados = ComproNoConHelper.DtDet().AsEnumerable().GroupBy(x => x.Field<string>("CODART"));
                foreach (var grupo in artagrupados)
                {
                    var key = grupo.Key;
                    var desart = grupo.First().Field<string>("DESCRI");
                    var fisico = this.StockHelper.ObtenerStockFisico(key, Convert.ToInt32(this.ComproNoConHelper.EN.Usuario.DEPOSI_), 0);
                    var comprometido = this.StockHelper.ObtenerStockComprometido(key, 0, 0);
                    var carrito = grupo.Sum(x => x.Field<decimal>("CANTID"));
                    if ((fisico - comprometido) < carrito)
                    {
                        MessageBox.Show("No hay stock suficiente disponible para el articulo: " + desart + " (" + key + ")");
                        return true;
                    }
                }

            }


            return false;
        }
        /// <summary>
        /// The upload control's Name picks the order kind through nombreTipoPedidoMap, and the
        /// file's content goes to ImportarPedido.
        /// </summary>
        private void DPFiltros_UploadControlUploated(Upload u, string content)
        {
            TipoPedido tipoPedido;
            this.nombreTipoPedidoMap.TryGetValue(u.Name, out tipoPedido);
            this.ImportarPedido(tipoPedido, content);
        }

        /// <summary>
        /// Only the BUSCAR button runs a search. Like pressing Enter in the panel, it first takes a
        /// fresh copy of the panel's filters.
        /// </summary>
        private void DPFiltros_HizoClick(string btnName)
        {
            if (btnName == "BUSCAR")
            {
                this.filtros = DPFiltros.Filtros;

                Consultar();
            }
        }

        private void DPFiltros_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                this.filtros = DPFiltros.Filtros;

                Consultar();
            }
        }

        /// <summary>
        /// Gives the CLIENT filter its default. SetCliente runs first, so NroCuenta holds the
        /// customer's own account or the current combo value.
        /// </summary>
        private void DPFiltros_NecesitoValorPorDefecto(DataItem d)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "CLIENT":
                        this.SetCliente();
                        d.ValorPK = ComproNoConHelper.NroCuenta;
                        break;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }


        /// <summary>
        /// Fills each filter combo on demand. Errors are shown in a message box and leave the combo
        /// as it was.
        /// </summary>
        private void DPFiltros_NecesitoComboBox(DataItem d, ref ComboBox cbox)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "CLIENT":
                        SetCliente();
                        // Only accounts whose HABILI is other than 1 are listed, with null counted
                        // as 0. A customer sees only its own account, a seller only accounts whose
                        // VENDED is its NUMERO_, and other users see all.
                        var clie = new CUENTAS(EnvironmentHelper.Ent);
                        clie.Consultar(clie.dt, "COALESCE(HABILI,0) <> 1 " + (EnvironmentHelper.SoyCliente ? " AND NUMINT=" + ComproNoConHelper.NroCuenta.ToString() : EnvironmentHelper.SoyVendedor == true ? " AND VENDED=" + EnvironmentHelper.Ent.VendedorB2B.NUMERO_.ToString() : ""));
                        cbox.DataSource = clie.dt;
                        cbox.ValueMember = "NUMINT";
                        cbox.DisplayMember = "NOMBRE";
                        break;
                    case "SUBRUB":
                        ATRIBUTOS_OPCIONES atrop = new ATRIBUTOS_OPCIONES(EnvironmentHelper.Ent);
                        atrop.Consultar(atrop.dt, "ATRIBUTO=" + monodroga.ToString());
                        cbox.DataSource = atrop.dt;
                        cbox.ValueMember = "NUMERO";
                        cbox.DisplayMember = "VALOR";
                        break;
                    case "OPCION":
                        ATRIBUTOS_OPCIONES atrop2 = new ATRIBUTOS_OPCIONES(EnvironmentHelper.Ent);
                        // Reads NUMER1_ from the same parameter holder that ConfigurarControles
                        // used for the PEDB2B check that decides whether this OPCION filter
                        // exists.
                        atrop2.Consultar(atrop2.dt, "ATRIBUTO=" + this.StockHelper.EN.PH.NUMER1_.ToString());
                        cbox.DataSource = atrop2.dt;
                        cbox.ValueMember = "NUMERO";
                        cbox.DisplayMember = "VALOR";
                        break;

                    case "TIPPRO":
                        TIPO_PRODUCTO tip_pro = new TIPO_PRODUCTO(EnvironmentHelper.Ent);
                        tip_pro.Consultar();
                        cbox.DataSource = tip_pro.dt;
                        cbox.ValueMember = "NUMERO";
                        cbox.DisplayMember = "NOMBRE";
                        break;
                    case "MARCA":
                        MARCA MAR = new MARCA(EnvironmentHelper.Ent);
                        MAR.Consultar();
                        // Select returns an array, so removing those rows from the table while
                        // looping over the array does not disturb the loop; rows named
                        // ADMINISTRACION or ALIMENTO are left out of the combo.
                        var row = MAR.dt.Select(@"NOMBRE = 'ADMINISTRACION' OR NOMBRE = 'ALIMENTO'");
                        foreach (var rows in row)
                        {
                            MAR.dt.Rows.Remove(rows);
                        }
                        cbox.DataSource = MAR.dt;
                        cbox.ValueMember = "NUMERO";
                        cbox.DisplayMember = "NOMBRE";

                        break;
                    case "TIPOFE":
                        TIPOS_DESCUENTOS tdt = new TIPOS_DESCUENTOS(EnvironmentHelper.Ent);
                        tdt.Consultar();
                        // Same pattern: offer types named ARTICULOS or CLIENTES are dropped before
                        // binding.
                        var dte = tdt.dt.Select(@"NOMBRE = 'ARTICULOS' OR NOMBRE = 'CLIENTES'");

                        foreach (var dro in dte)
                        {
                            tdt.dt.Rows.Remove(dro);
                        }
                        cbox.DataSource = tdt.dt;
                        cbox.ValueMember = "NUMERO";
                        cbox.DisplayMember = "NOMBRE";
                        break;
                    default:
                        break;
                }

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Changing the CLIENT combo rebinds the helper to the chosen account through SetCliente.
        /// </summary>
        private void DPFiltros_ComboChange(DataItem d)
        {
            switch (d.Nombre)
            {
                case "CLIENT":
                    SetCliente();
                    _ = ComproNoConHelper.Cuenta.HABILI_;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// The Clear tool empties the text of the filter item named after the tool's control.
        /// </summary>
        private void DPFiltros_ToolClick(ToolClickEventArgs t)
        {
            switch (t.Tool.Name)
            {
                case "Clear":
                    this.DPFiltros.Items[t.Tool.Control.Name].Control.Text = "";
                    break;
            }
        }

        /// <summary>
        /// Searches only when some filter key occurs inside the text
        /// "DESCRI,CODBAR,SUBRUB,TIPPRO,TIPOFE". The test is a substring match on that one string,
        /// not a comparison with each name. The search button shows a wait state until the finally
        /// block ends it, even on error.
        /// </summary>
        private void Consultar()
        {
            if (this.filtros.Any(x => "DESCRI,CODBAR,SUBRUB,TIPPRO,TIPOFE".Contains(x.Key)))
            {
                try
                {
                    Waiting(this.DPFiltros.Items["BUSCAR"].Control);
                    dt = this.StockHelper.ConsultarArticulosWeb(this.filtros);
                    // An empty result leaves DG bound to the previous results. A non-empty one
                    // rebinds DG and then reloads and redraws the cart, so its figures match the
                    // new rows.
                    if (dt.Rows.Count > 0)
                    {
                        DG.DSource = dt;
                        DG.SetearGrilla();
                        this.ComproNoConHelper.CargoCarritoDelCliente();
                        RefrescarCarrito();

                    }
                }
                catch (Exception)
                {
                    MessageBox.Show("Error al Consultar");
                }
                finally
                {
                    WaitingStop(this.DPFiltros.Items["BUSCAR"].Control);
                }
            }
            else
            {
                MessageBox.Show("Debe ingresar un valor para buscar.");
            }

        }

        /// <summary>
        /// Imports an uploaded text order line by line into the cart. A blocked account (TIPO_
        /// other than 1) stops at once, and an empty file only shows a message. When the IMPPEDPOSI
        /// parameter cannot be loaded, nothing is imported and nothing is shown.
        /// </summary>
        private void ImportarPedido(TipoPedido tipoPedido, string pedido)
        {
            try
            {

                if (ComproNoConHelper.Cuenta.TIPO_ != 1)
                {
                    MessageBox.Show("Cuenta temporalmente bloqueada para operar.", "Atención", MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                    return;
                }

                if (!string.IsNullOrEmpty(pedido))
                {
                    if (EnvironmentHelper.Ent.PH.Setear("IMPPEDPOSI"))
                    {
                        int[] valoresInt;
                        // GEMA and FARMA files share the positions in TEXTO1_ and NOVA files use
                        // TEXTO2_. The default kind that comes from an unknown upload name gets an
                        // empty array.
                        if (tipoPedido == TipoPedido.Gema || tipoPedido == TipoPedido.Farma)
                        {
                            valoresInt = ObtenerValores(EnvironmentHelper.Ent.PH.TEXTO1_);
                        }
                        else if (tipoPedido == TipoPedido.Nova)
                        {
                            valoresInt = ObtenerValores(EnvironmentHelper.Ent.PH.TEXTO2_);
                        }
                        else
                        {
                            valoresInt = [];
                        }

                        var msg = "";
                        //Separar en lineas segun `\n o \r` y remover elementos vacios
                        string[] articulos = pedido.Split(new[] { '\n', '\r' }, StringSplitOptions.RemoveEmptyEntries);
                        // Messages from each line are joined, so a missing article or short stock
                        // does not stop the other lines. All messages are shown and logged once at
                        // the end.
                        foreach (var art in articulos)
                        {
                            msg += ProcesarLinea(tipoPedido, art, valoresInt);
                        }

                        // The cart is redrawn from the helper before it is reloaded from storage.
                        RefrescarCarrito();

                        if (!string.IsNullOrEmpty(msg))
                        {
                            MessageBox.Show(msg);
                            MyLogger.logger.Warning(msg + ", se intento importarlo desde archivo .txt.");
                        }

                        ComproNoConHelper.CargoCarritoDelCliente();
                    }
                }
                else
                {
                    MessageBox.Show("El pedido está vacío o es nulo.");
                }
            }
            catch (Exception e)
            {
                MessageBox.Show("Error al importar el pedido desde el archivo .txt. en PedidoFarmaPanel. " + e.Message + ", " + e.InnerException?.Message);
            }
        }

        /// <summary>
        /// Reads integers written between brackets in a parameter text. For example, "X[0,13,13,4]"
        /// splits at '[' into "X" and "0,13,13,4]"; the closing bracket is trimmed and the parts
        /// parse to {0, 13, 13, 4}. Only the text between the first and second '[' is used. On any
        /// parse failure the error is shown and null is returned.
        /// </summary>
        private static int[] ObtenerValores(string input)
        {
            //Extrae los valores desde el string que se guarda en el parametro del sistema.
            try
            {
                var parte = input.Split('[')[1].TrimEnd(']');

                var partes = parte.Split(',');
                return Array.ConvertAll(partes, int.Parse);
            }
            catch (Exception e)
            {
                MessageBox.Show("Error al obtener los valores del parametro " + input + e.Message + ", " + e.InnerException?.Message);
                return null;
            }
        }
        /// <summary>
        /// valoresInt holds the start and length of the barcode, then the start and length of the
        /// quantity. With {0, 13, 13, 4}, a line of at least 17 characters gives the barcode from
        /// its first 13 characters and the quantity from the next 4. A shorter line throws, and
        /// ImportarPedido's catch reports it.
        /// </summary>
        private string ProcesarLinea(TipoPedido tipoPedido, string art, int[] valoresInt)
        {

            var codbar = art.Substring(valoresInt[0], valoresInt[1]);
            var cant = art.Substring(valoresInt[2], valoresInt[3]);
            var result = "";
            // Agregar los filtros necesarios para la consulta de artículos
            var filtrosArticulos = new Dictionary<string, object>
            {
                { "CODBAR", codbar}
            };
            // Realizar una consulta para obtener el dataTable con la información del artículo
            var dataTable = this.StockHelper.ConsultarArticulosWeb(filtrosArticulos);

            // Only the first matching article is used. It is added when the file's quantity is
            // within its STOCKS; otherwise a line naming it is returned for the summary message.
            // An unknown barcode also returns a line instead of throwing.
            if (dataTable != null && dataTable.Rows.Count > 0)
            {
                var codart = Comunes.FuncionesComunes.NNString(dataTable.Rows[0]["CODART"]);
                var desart = Comunes.FuncionesComunes.NNString(dataTable.Rows[0]["DESCRI"]);
                var stock = Comunes.FuncionesComunes.NNDecimal(dataTable.Rows[0]["STOCKS"]);
                var cantidad = Comunes.FuncionesComunes.NNDecimal(cant);
                if (cantidad <= stock)
                    this.ComproNoConHelper.AgregarOEditarCarrito(codart, cantidad, Application.SessionId, false, false);
                else result += "No hay stock disponible para: " + desart + " \r\n";
            }
            else result += "No se encontro el articulo con codigo de barra: " + codbar + " \r\n";

            return result;
        }


        /// <summary>
        /// Enter in the cart grid sets the row's new quantity when it is positive; zero or a
        /// negative value removes the article from the cart.
        /// </summary>
        private void DGProductosPedidos_PresionoEnter(DataGridViewRow r, string campo)
        {
            if (Comunes.FuncionesComunes.NNInt32(r.Cells["CANTID"].Value) > 0)
                EditarCarrito(r);
            else
                EliminarDeCarrito(r);
        }

        /// <summary>
        /// Builds the cart-row tooltip from the row's hidden columns, skipping empty texts and
        /// amounts that are not positive. The total is MONTONETO times the integer quantity: 12.50
        /// and 4 give 50.00, formatted as currency for the current culture.
        /// </summary>
        private void Carrito_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0)
            {
                DataGridViewCell cell = DGProductosPedidos.Rows[e.RowIndex].Cells[e.ColumnIndex];
                if (cell.Value != null)
                {

                    string descri = Comunes.FuncionesComunes.NNString(DGProductosPedidos.Rows[e.RowIndex].Cells["DESCRI"].Value);
                    string codart = Comunes.FuncionesComunes.NNString(DGProductosPedidos.Rows[e.RowIndex].Cells["CODART"].Value);
                    string codbar = Comunes.FuncionesComunes.NNString(DGProductosPedidos.Rows[e.RowIndex].Cells["CODBAR"].Value);
                    Decimal precio = Comunes.FuncionesComunes.NNDecimal(DGProductosPedidos.Rows[e.RowIndex].Cells["MONTONETO"].Value);
                    int cantidad = Comunes.FuncionesComunes.NNInt32(DGProductosPedidos.Rows[e.RowIndex].Cells["CANTID"].Value);
                    Decimal preciomenostotal = precio * cantidad;

                    string textoTooltip = "";

                    if (!string.IsNullOrEmpty(descri))
                    {
                        textoTooltip += "Descri: " + descri + "\n";
                    }
                    if (!string.IsNullOrEmpty(codart))
                    {
                        textoTooltip += "Cód.Art: " + codart + "\n";
                    }

                    if (!string.IsNullOrEmpty(codbar))
                    {
                        textoTooltip += "Cód.Barra: " + codbar + "\n";
                    }

                    if (precio > 0)
                    {
                        textoTooltip += "Precio: " + precio.ToString("C2") + "\n";
                    }

                    if (preciomenostotal > 0)
                    {
                        textoTooltip += "Precio Total: " + preciomenostotal.ToString("C2") + "\n";
                    }
                    cell.ToolTipText = textoTooltip;
                }
            }
        }
        private void DataGrid_BotonClick(DataGridViewRow r, string campo)
        {
            switch (campo)
            {
                case "AGREGA":
                    // A quantity of 0 adds one unit, unless leaving the quantity cell for this
                    // click has just added the typed one; a negative quantity is refused with a
                    // message.
                    if (Comunes.FuncionesComunes.NNInt32(r["CANTID"].Value) > 0) { AgregarACarrito(r);}
                    else if (Comunes.FuncionesComunes.NNInt32(r["CANTID"].Value) == 0 && r != filaAgregadaAlSalir)
                    {
                        AgregarACarrito(r, 1);
                    }
                    else if (Comunes.FuncionesComunes.NNInt32(r["CANTID"].Value) < 0)
                    {
                        MessageBox.Show("La cantidad no puede ser menor a 0.");
                    }
                    // Cleared on every click, so the skip applies only to the one click right
                    // after the leave.
                    filaAgregadaAlSalir = null;
                    break;
                // Removes the row's article, found by its CODART, through EliminarDeCarrito.
                case "ELIMIN":
                    EliminarDeCarrito(r);
                    break;
            }
        }

        /// <summary>
        /// Enter in the search grid always adds exactly one unit, whatever quantity is typed.
        /// </summary>
        private void DG_PresionoEnter(DataGridViewRow r, string campo)
        {
            AgregarACarrito(r, 1);
        }

        /// <summary>
        /// Leaving any cell of a row whose CANTID is positive adds that quantity. AgregarACarrito
        /// then sets CANTID back to 0, both after a successful add and after a stock refusal, so a
        /// later leave of the same row does not add again.
        /// </summary>
        private void DataGrid_CellLeave(object sender, DataGridViewCellEventArgs e)
        {
            var dataGridView = sender as DataGridView;

            if (dataGridView == null)
                return;

            var row = dataGridView.Rows[e.RowIndex];

            int qty = 0;
            if (row != null && dataGridView.Columns.Contains("CANTID"))
            {
                qty = Comunes.FuncionesComunes.NNInt32(row.Cells["CANTID"].Value);
            }
            // The row is recorded before the add, and only for a positive quantity. A click after
            // leaving an empty cell therefore still adds one unit, while the click that caused the
            // leave finds CANTID already 0 and this row recorded.
            filaAgregadaAlSalir = qty > 0 ? row : null;
            if (qty > 0)
                AgregarACarrito(row);
        }

        /// <summary>
        /// Runs for every painted cell and may write values back into the row. Each computation
        /// below reads PVP, PREIVA, FUSIONADO and STRNOFUS rather than its own earlier output, so
        /// repeated formatting gives the same values.
        /// </summary>
        private void DG_CellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            // COLOR holds an HTML color text that is used as the background of the discount cell.
            if (DG.Columns.Contains("DESCUE") && DG.Columns.Contains("COLOR") && e.ColumnIndex == DG.Columns["DESCUE"].Index)
            {
                string color = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["COLOR"].Value);
                e.CellStyle.BackColor = System.Drawing.ColorTranslator.FromHtml(color);
            }

            if (DG.Columns.Contains("CANTID") && e.ColumnIndex == DG.Columns["CANTID"].Index)
            {
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                DG.Columns[e.ColumnIndex].Width = 80;
                DG.Columns[e.ColumnIndex].DefaultCellStyle.CssStyle = "border: 3px solid #add8ea;";
            }

            // When MARCA is 1, the list price shown is replaced by PREIVA.
            if (DG.Columns.Contains("MARCA") && e.ColumnIndex == DG.Columns["MARCA"].Index)
            {
                int esadm = Comunes.FuncionesComunes.NNInt32(DG.Rows[e.RowIndex].Cells["MARCA"].Value);
                if (esadm == 1)
                {
                    DG.Rows[e.RowIndex].Cells["PVP"].Value = (Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["PREIVA"].Value));
                }
            }

            // PVP text is blue for rows whose BONIFI is 0.
            if (DG.Columns.Contains("BONIFI") && e.ColumnIndex == DG.Columns["PVP"].Index)
            {
                int esboni = Comunes.FuncionesComunes.NNInt32(DG.Rows[e.RowIndex].Cells["BONIFI"].Value);
                if (esboni == 0)
                {
                    e.CellStyle.ForeColor = Color.Blue;
                }
            }

            // The combined discount applies only when MINIMOS lists more than one minimum (a comma
            // remains after a trailing one is dropped) and STRNOFUS holds several discounts joined
            // by '+'. Dots become commas before the parts are parsed.
            if (DG.Columns.Contains("STRNOFUS") && e.ColumnIndex == DG.Columns["STRNOFUS"].Index)
            {
                string MINIMOS = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["MINIMOS"].Value).Trim();
                if (MINIMOS.EndsWith(","))
                {
                    // Elimina la coma al final de la cadena
                    MINIMOS = MINIMOS.Remove(MINIMOS.Length - 1);
                }

                string STRNOFUS = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["STRNOFUS"].Value).Replace(".", ",");

                if (MINIMOS.Contains(",") && STRNOFUS.Contains('+'))
                {
                    string[] numeros = STRNOFUS.Split('+');


                    if (numeros.Length > 1)
                    {
                        Decimal FUSIONADO1 = Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["FUSIONADO"].Value);
                        Decimal MAXNOFUS = numeros.Max(x => Comunes.FuncionesComunes.NNDecimal(x));

                        // The largest extra discount is compounded with FUSIONADO, not added to
                        // it: FUSIONADO 10 and largest 20 give 100 × (1 − 0.9 × 0.8) = 28. PRECIO
                        // becomes PVP less that percent, so a PVP of 100 gives 72, and DESCUE
                        // shows 28.
                        Decimal RESTOFUSIONADO1 = 100 * (1 - (1 - (FUSIONADO1 / 100)) * (1 - (MAXNOFUS / 100)));

                        DG.Rows[e.RowIndex].Cells["PRECIO"].Value = (Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["PVP"].Value)
                        - (Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["PVP"].Value) * (RESTOFUSIONADO1 / 100)));

                        DG.Rows[e.RowIndex].Cells["DESCUE"].Value = RESTOFUSIONADO1;
                    }
                }
            }
            // Shows the minimums as alternatives: "6,12," loses its trailing comma and becomes "6
            // ó 12". Only the displayed value changes, not the cell's data.
            if (DG.Columns.Contains("MINIMOS") && e.ColumnIndex == DG.Columns["MINIMOS"].Index)
            {
                e.CellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                String numero = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["MINIMOS"].Value);
                if (numero.EndsWith(","))
                {
                    // Elimina la coma al final de la cadena
                    numero = numero.Remove(numero.Length - 1);
                }

                numero = numero.Replace(",", " ó ");


                e.Value = numero;
            }
            // Stock icon: STOCKS converted to an integer of 1 gives the yellow arrow, more than 1
            // gives the green one, and 0 or less gives the red one.
            if (DG.Columns.Contains("ICONSTOCK") && e.ColumnIndex == DG.Columns["ICONSTOCK"].Index)
            {
                Decimal stock = Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["STOCKS"].Value);
                int stockint = Comunes.FuncionesComunes.NNInt32(stock);

                switch (stockint)
                {
                    case 1:
                        {
                            // Establece la imagen para el fondo de la celda
                            e.CellStyle.BackgroundImageSource = "resource.wx/Wisej.Ext.MaterialDesign/right-arrow-forward.svg?color=yellow";

                            e.CellStyle.BackgroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
                            break;
                        }
                    case > 1:
                        {
                            e.CellStyle.BackgroundImageSource = "resource.wx/Wisej.Ext.MaterialDesign/call-made-right-arrow.svg?color=green";

                            e.CellStyle.BackgroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
                            break;
                        }
                    default:
                        {
                            e.CellStyle.BackgroundImageSource = "resource.wx/Wisej.Ext.MaterialDesign/call-received-arrow.svg?color=red";

                            e.CellStyle.BackgroundImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
                            break;
                        }
                }
            }
        }

        /// <summary>
        /// Writes the selected row's discount into the footer label. With FUSIONADO 10 and no
        /// STRNOFUS it shows "Descuento 10% ". With STRNOFUS "5+3" and MINIMOS "6,12" it shows
        /// "Descuento 10% + 5 ó 3 % ". With FUSIONADO 0, STRNOFUS alone gives "Descuento 5% ",
        /// unless NOMDES contains "Usado:", in which case NOMDES is shown as it is. With neither
        /// value, the label reads "Sin descuento".
        /// </summary>
        private void DG_CambioFilaSeleccionada(DataGridViewRow dr)
        {
            if (dr != null)
            {
                string NOMDES = Comunes.FuncionesComunes.NNString(dr.Cells["NOMDES"].Value);
                Decimal FUSIONADO = Comunes.FuncionesComunes.NNDecimal(dr.Cells["FUSIONADO"].Value);
                string STRNOFUS = Comunes.FuncionesComunes.NNString(dr.Cells["STRNOFUS"].Value);
                string MINIMOS = Comunes.FuncionesComunes.NNString(dr.Cells["MINIMOS"].Value).Trim();
                if (MINIMOS.EndsWith(","))
                {
                    // Elimina la coma al final de la cadena
                    MINIMOS = MINIMOS.Remove(MINIMOS.Length - 1);
                }

                // '+' becomes " ó " only when several minimums exist, the same condition
                // DG_CellFormatting uses to compound the discounts.
                if (MINIMOS.Contains(","))
                {
                    STRNOFUS = STRNOFUS.Replace("+", " ó ");
                }

                if (FUSIONADO > 0)
                {
                    this.Pie.Text = "Descuento " + FUSIONADO.ToString() + "% ";
                }
                if (FUSIONADO > 0 && STRNOFUS != "")
                {
                    this.Pie.Text += "+ " + STRNOFUS + " % ";

                }
                else if (STRNOFUS != "")
                {
                    if (NOMDES.Contains("Usado:"))
                    {
                        this.Pie.Text = NOMDES;
                    }
                    else
                    {
                        this.Pie.Text = "Descuento " + STRNOFUS + "% ";
                    }
                }

                if (FUSIONADO == 0 && STRNOFUS == "")
                {
                    this.Pie.Text = "Sin descuento";
                }
            }
        }

        /// <summary>
        /// Builds the search-grid tooltip from whichever of these columns exist. Each value is read
        /// only if its column is present, and empty texts are left out.
        /// </summary>
        private void DG_CellMouseEnter(object sender, DataGridViewCellEventArgs e)
        {
            if (e.RowIndex >= 0 && e.ColumnIndex >= 0)
            {
                DataGridViewCell cell = DG.Rows[e.RowIndex].Cells[e.ColumnIndex];
                if (cell.Value != null)
                {
                    Decimal precioPower = 0;
                    Decimal preciolista = 0;

                    string codbar = "";
                    string tipos = "";
                    string monodroga = "";
                    string codart = "";
                    string descri = "";


                    if (DG.Columns.Contains("CODBAR"))
                    {
                        codbar = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["CODBAR"].Value);
                    }

                    if (DG.Columns.Contains("TIPOS"))
                    {
                        tipos = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["TIPOS"].Value);
                    }
                    if (DG.Columns.Contains("MONODROGA"))
                    {
                        monodroga = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["MONODROGA"].Value);
                    }
                    if (DG.Columns.Contains("CODART"))
                    {
                        codart = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["CODART"].Value);
                    }
                    if (DG.Columns.Contains("PRECIO"))
                    {
                        precioPower = Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["PRECIO"].Value);
                    }
                    if (DG.Columns.Contains("PVP"))
                    {
                        preciolista = Comunes.FuncionesComunes.NNDecimal(DG.Rows[e.RowIndex].Cells["PVP"].Value);
                    }

                    
                    if (DG.Columns.Contains("DESCRI"))
                    {
                        descri = Comunes.FuncionesComunes.NNString(DG.Rows[e.RowIndex].Cells["DESCRI"].Value);
                    }

                    // The discount obtained is list price minus final price, rounded to cents, and
                    // it appears only when positive: PVP 100 and PRECIO 72 give 28.
                    Decimal diferencia = Math.Round(preciolista - precioPower, 2);

                    string textoTooltip = "";
                    if (!string.IsNullOrEmpty(descri))
                    {
                        textoTooltip += "Descripción: " + descri + "\n";
                    }
                    if (!string.IsNullOrEmpty(codart))
                    {
                        textoTooltip += "Cód.Articulo: " + codart + "\n";
                    }
                    if (!string.IsNullOrEmpty(codbar))
                    {
                        textoTooltip += "Cód.Barra: " + codbar + "\n";
                    }
                    if (!string.IsNullOrEmpty(tipos))
                    {
                        textoTooltip += "Laboratorio: " + tipos + "\n";
                    }

                    if (!string.IsNullOrEmpty(monodroga))
                    {
                        textoTooltip += "Monodroga: " + monodroga + "\n";
                    }
                    if (diferencia > 0)
                    {
                        textoTooltip += "Desc. Obtenido: $" + diferencia.ToString() + "\n";
                    }
                    cell.ToolTipText = textoTooltip;
                }
            }
        }


        /// <summary>
        /// Builds the filter panel, both grids and the totals panel. Filter items must be added
        /// before ReCrearControles creates their controls, which is why the optional OPCION item is
        /// decided first. Must run after the helpers exist, since it reads StockHelper's parameters
        /// and binds the cart grid to ComproNoConHelper's detail table.
        /// </summary>
        private void ConfigurarControles()
        {

            var cboClien = this.DPFiltros.Items.Add("CLIENT", "Cliente", TiposDeControl.ComboBoxModelExt);
            cboClien.AceptaNulos = false;
            cboClien.SoloLectura = EnvironmentHelper.SoyCliente;
            var txtDESCRI = this.DPFiltros.Items.Add("DESCRI", "Descripción", TiposDeControl.TextBoxModelExt);
            var txtCODBAR = this.DPFiltros.Items.Add("CODBAR", "Cód.Barra", TiposDeControl.TextBoxModelExt);

            var cboSUBR1 = this.DPFiltros.Items.Add("SUBRUB", "Monodroga", TiposDeControl.ComboBoxModelExt);
            var cboTIPOPRO = this.DPFiltros.Items.Add("TIPPRO", "Laboratorio", TiposDeControl.ComboBoxModelExt);
            var chkAplicarDescuentoCantidad = this.DPFiltros.Items.Add("", "", TiposDeControl.Label);
            chkAplicarDescuentoCantidad.Ancho = 100;
            var cboTIPOFE = this.DPFiltros.Items.Add("TIPOFE", "Tipo Oferta", TiposDeControl.ComboBoxModelExt);
            cboTIPOFE.AceptaNulos = true;

            var chkConStock = this.DPFiltros.Items.Add("CONSTK", "Solo con stock", TiposDeControl.CheckBoxModelExt); ;
            chkConStock.AceptaNulos = false;


            // The upload names GEMA, NOVA and FARMA must stay equal to the keys of
            // nombreTipoPedidoMap, because DPFiltros_UploadControlUploated looks the kind up by
            // control name.
            var txtGEMA = this.DPFiltros.Items.Add("GEMA", "GEMA", TiposDeControl.UploadControl, 0, true, null, null, null, null, false, 0, 0, "", true, ".txt");
            var txtNOVA = this.DPFiltros.Items.Add("NOVA", "NOVA", TiposDeControl.UploadControl, 0, true, null, null, null, null, false, 0, 0, "", true, ".txt");
            var txtFARMA = this.DPFiltros.Items.Add("FARMA", "FARMA", TiposDeControl.UploadControl, 0, true, null, null, null, null, false, 0, 0, "", true, ".txt");

            var btnBUSCAR = this.DPFiltros.Items.Add("BUSCAR", "Buscar", TiposDeControl.ButtomModelExt);


            // With the PEDB2B parameter loaded, NUMER1_ names an attribute. An OPCION combo is
            // offered only when that attribute's control type is named "eComboBox".
            if (StockHelper.EN.PH.Setear("PEDB2B"))
            {
                var atribu = new ATRIBUTOS(EnvironmentHelper.Ent);
                atribu.Consultar(atribu.dt, "NUMERO=" + this.StockHelper.EN.PH.NUMER1_.ToString());
                if (atribu.dt != null && atribu.dt.Rows.Count > 0)
                {
                    string tipoid = atribu.dt.Rows[0]["TIPOCTRL"].ToString();
                    if (tipoid != null)
                    {
                        atTipos.Consultar(atTipos.dt, "NUMERO=" + tipoid);

                        if (atTipos.dt.Rows[0]["NOMBRE"].ToString() == "eComboBox") this.DPFiltros.Items.Add("OPCION", "Opciones Atributos", TiposDeControl.ComboBoxModelExt);

                    }
                }
            }

            this.DPFiltros.ReCrearControles();

            this.DG.Items.Clear();
            this.DG.Tipo = TiposDeGrillas.GrillaExtendida1;

            // Hidden columns carry data that other handlers read by name: CODART and STOCKS for
            // adding to the cart; COLOR, FUSIONADO, STRNOFUS, MARCA, PREIVA and BONIFI for
            // formatting; NOMDES for the footer; and CODBAR, TIPOS and MONODROGA for the tooltip.
            this.DG.Items.Add("CODART", "", TiposDeControl.TextBoxModelExt).Oculto = true;

            this.DG.Items.Add("MARCA", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("IVA", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("NOMDES", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("TIPOS", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("COLOR", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("STOCKS", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("BONIFI", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("PREIVA", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("FUSIONADO", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("STRNOFUS", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("CODBAR", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("MONODROGA", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            this.DG.Items.Add("STRDES", "Descuentos", TiposDeControl.TextBoxModelExt).Oculto = true;



            DataItem descri = this.DG.Items.Add("DESCRI", "Descri", TiposDeControl.TextBoxModelExt);
            descri.SoloLectura = true;
            descri.Formato = "Fill";

            this.DG.Items.Add("ICONSTOCK", "Stock", TiposDeControl.PictureBoxModel).SoloLectura = true;
            this.DG.Items.Add("PVP", "PvP/Lista", TiposDeControl.NumericTextBoxExt).SoloLectura = true;

            this.DG.Items.Add("DESCUE", "Dto", TiposDeControl.NumericTextBoxExt).SoloLectura = true;

            this.DG.Items.Add("PRECIO", "Precio", TiposDeControl.NumericTextBoxExt).SoloLectura = true;
            this.DG.Items.Add("MINIMOS", "Min.", TiposDeControl.NumericTextBoxExt).SoloLectura = true;


            // CANTID is the only editable column, and its value is what CellLeave and the AGREGA
            // button add.
            this.DG.Items.Add("CANTID", "Cant", TiposDeControl.NumericTextBoxExt, 10);
            this.DG.Items.Add("AGREGA", "+", TiposDeControl.ButtomModelExt);
            if (DG.DSource != null)
            {
                if (DG.DSource.Rows.Count > 0)
                {
                    DG.SetearGrilla();
                }


            }

            decimal dispo = EnvironmentHelper.Ent.CuentaB2B.LIMCTA_ - this.ComproNoConHelper.Saldo(DateTime.MinValue, -2) - this.ComproNoConHelper.ChequesPendientes(2, 0, -2, -2);

            // The SALDO item's caption shows the account limit from the environment.
            // RefrescarCarrito later fills its value with available credit, debt and cheques.
            var textoSaldo = "Limite: " + EnvironmentHelper.Ent.CuentaB2B.LIMCTA_.ToString("C2");

            var totExcen = DPResumenTotales.Items.Add("TOTEXC", "Exento", TiposDeControl.TextBoxModelExt);
            totExcen.Formato = "C2";
            var totGrav = DPResumenTotales.Items.Add("TOTGRA", "Gravado", TiposDeControl.TextBoxModelExt);
            totGrav.Formato = "C2";
            var totIVA = DPResumenTotales.Items.Add("TOTIVA", "Iva", TiposDeControl.TextBoxModelExt);
            totIVA.Formato = "C2";
            var totTOT = DPResumenTotales.Items.Add("PRETOT", "TOTAL", TiposDeControl.TextBoxModelExt);
            totTOT.Formato = "C2";

            var textSaldoLimite = DPResumenTotales.Items.Add("SALDO", textoSaldo, TiposDeControl.TextBoxModelExt);
            var labFil = DPResumenTotales.Items.Add("", "", TiposDeControl.Label);
            DPResumenTotales.ReCrearControles();
            DPResumenTotales.Estado = EstadosPanel.PART;


            DGProductosPedidos.Tipo = TiposDeGrillas.GrillaExtendida2;

            // SESION is kept hidden because EditarCarrito passes the row's stored session back to
            // the helper.
            DGProductosPedidos.Items.Add("CODART", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            DGProductosPedidos.Items.Add("CODBAR", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            DGProductosPedidos.Items.Add("PREUNI", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            DGProductosPedidos.Items.Add("MONTONETO", "", TiposDeControl.TextBoxModelExt).Oculto = true;
            DGProductosPedidos.Items.Add("SESION", "", TiposDeControl.TextBoxModelExt).Oculto = true;

            DataItem ccadesc = DGProductosPedidos.Items.Add("DESCRI", "Descripcion", 80, "", null);
            ccadesc.Formato = "Fill";
            DGProductosPedidos.Items.Add("CANTID", "Cant.", 10, "", null);
            DGProductosPedidos.Items.Add("ELIMIN", "-", 10, "", System.Type.GetType("")).TipoControl = TiposDeControl.ButtomModelExt;
            // Bound once here; RefrescarCarrito rebinds it after each change.
            DGProductosPedidos.DSource = this.ComproNoConHelper.DtDet();
            DGProductosPedidos.SetearGrilla();

            this.chkRetirarXReparto.Text = "Retirar por mostrador.";
            // Checking the box overwrites the header observation with the counter-pickup marker;
            // unchecking sets it to empty, which also discards any other observation text.
            this.chkRetirarXReparto.CheckedChanged += (s, e) =>
            {
                if (this.chkRetirarXReparto.Checked)
                {
                    this.ComproNoConHelper.Cab.OBSERV_ = "****SE RETIRA POR MOSTRADOR****";
                }
                else
                {
                    this.ComproNoConHelper.Cab.OBSERV_ = "";
                }
            };

            this.btnLimpiarPedido.ImageSource = "resource.wx/Wisej.Ext.FontAwesome/trash.svg?color=#FF0000";

            btnFinalizarPedido.Text = "Finalizar el pedido";
        }

        /// <summary>
        /// A customer login always uses its own account. A blocked account (TIPO_ other than 1)
        /// disables finishing the order, and the message appears only while the button is still
        /// enabled, so repeated calls show it once. Internal users and sellers take the CLIENT
        /// combo value, and only a positive value replaces the current account.
        /// </summary>
        private void SetCliente()
        {
            if (EnvironmentHelper.SoyCliente)
            {
                this.ComproNoConHelper.NroCuenta = EnvironmentHelper.Ent.CuentaB2B.NUMINT_;
                if (ComproNoConHelper.Cuenta.TIPO_ != 1)
                {
                    if (btnFinalizarPedido.Enabled == true)
                        MessageBox.Show("Cuenta temporalmente bloqueada para operar.", "Atención", MessageBoxButtons.OK,
                            MessageBoxIcon.Error);
                    btnFinalizarPedido.Enabled = false;
                }
            }
            else if (EnvironmentHelper.SoyInterno || EnvironmentHelper.SoyVendedor)
            {
                if (DPFiltros.Items["CLIENT"] != null && DPFiltros.Items["CLIENT"].ValInt32 > 0)
                {
                    this.ComproNoConHelper.NroCuenta = DPFiltros.Items["CLIENT"].ValInt32;
                }
            }


        }

        /// <summary>
        /// Recalculates the header totals first, so the figures below reflect the current detail.
        /// Available credit is limit minus balance minus pending cheques, so 1000, 300 and 200 give
        /// 500. The taxed total is NETO1_ plus NETO2_, and VAT is IVA1_ plus IVA2_.
        /// </summary>
        private void RefrescarCarrito()
        {
            this.ComproNoConHelper.CalcTot();
            decimal dispo = this.ComproNoConHelper.Cuenta.LIMCTA_ -
                            this.ComproNoConHelper.Saldo(DateTime.MinValue, -2) -
                            this.ComproNoConHelper.ChequesPendientes(2, 0, -2, -2);
            var textoSaldo = "Disp.: " + dispo.ToString("C2") + " Deuda: " + this.ComproNoConHelper.Saldo(DateTime.MinValue, -2).ToString("C2") +
                             " Cheq.: " + ComproNoConHelper.ChequesPendientes(2, 0, -2, -2).ToString("C2");

            DPResumenTotales.Items["TOTEXC"].Valor = this.ComproNoConHelper.Cab.NOGRAB_.ToString("C2");
            DPResumenTotales.Items["TOTGRA"].Valor = (this.ComproNoConHelper.Cab.NETO1_ + this.ComproNoConHelper.Cab.NETO2_).ToString("C2");
            DPResumenTotales.Items["TOTIVA"].Valor = (this.ComproNoConHelper.Cab.IVA1_ + this.ComproNoConHelper.Cab.IVA2_).ToString("C2");
            DPResumenTotales.Items["PRETOT"].Valor = (this.ComproNoConHelper.Cab.TOTAL_).ToString("C2");
            DPResumenTotales.Items["SALDO"].Valor = textoSaldo;


            // The SALDO label and box are given a 7-point regular font.
            TextBox ff = (TextBox)DPResumenTotales.Items["SALDO"].Control;
            ff.Label.Font = new System.Drawing.Font("Roboto Condensed", 7, System.Drawing.FontStyle.Regular);
            ff.Font = new System.Drawing.Font("Roboto Condensed", 7, System.Drawing.FontStyle.Regular);
            DPResumenTotales.Items["SALDO"].Control = ff;


            DGProductosPedidos.DSource = this.ComproNoConHelper.DtDet();
            DGProductosPedidos.SetearGrilla();

            // The limit check runs on every refresh, so going over the limit shows its message
            // after each change. Its return value is not used here; only BtnFinalizarPedido_Click
            // stops on it.
            ControlLimiteSuperado();

        }

        /// <summary>
        /// Checks only when the helper's ControlaLimiteCreditoCtaCte is set, and returns true after
        /// telling the user the account limit.
        /// </summary>
        private bool ControlLimiteSuperado()
        {
            if (ComproNoConHelper.ControlaLimiteCreditoCtaCte == true && this.ComproNoConHelper.LimiteCuentaSuperado())
            {
                MessageBox.Show("Esta superando el limite de credito de "+this.ComproNoConHelper.Cuenta.LIMCTA_);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Adds cant units when cant is positive, otherwise the row's typed CANTID. Steps run in
        /// order: blocked account, wait state, stock, then whether the comprobante can act as a
        /// cart. Errors are logged, not shown, and the finally block always ends the wait state.
        /// </summary>
        private void AgregarACarrito(DataGridViewRow r, int cant = 0)
        {
            try
            {

                if (ComproNoConHelper.Cuenta.TIPO_ != 1)
                {
                    MessageBox.Show("Cuenta temporalmente bloqueada para operar.", "Atención", MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                    return;
                }

                Waiting(this.DG);

                string codart = Comunes.FuncionesComunes.NNString(r.Cells["CODART"].Value);
                Decimal stock = Comunes.FuncionesComunes.NNDecimal(r.Cells["STOCKS"].Value);

                Decimal totalYaEnCarr = ComproNoConHelper.TotalYaEnCarrito(codart, ComproNoConHelper.NroCuenta);


                int nuevacant = 0;
                if(cant > 0)
                {
                    nuevacant = cant;
                }
                else
                {
                    nuevacant = Comunes.FuncionesComunes.NNInt32(r.Cells["CANTID"].Value);
                }


                // The stock check counts what this account already has in the cart: STOCKS 10 with
                // 8 in the cart refuses 3, since 11 > 10. A refusal resets CANTID to 0.
                if (stock <= 0 || ((nuevacant + totalYaEnCarr) > stock))
                {
                    MessageBox.Show("No hay stock disponible.");
                    r.Cells["CANTID"].Value = 0;
                    return;
                }

                if ( this.ComproNoConHelper.ActualizaCarrito == false)
                {
                    MessageBox.Show("Debe ser un comprobante valido como carrito.");
                    return;
                }

                // The article is added under the current session id. CANTID then goes back to 0,
                // so the next CellLeave of this row adds nothing.
                this.ComproNoConHelper.AgregarOEditarCarrito(codart, nuevacant, Wisej.Web.Application.SessionId, false, false);
                r.Cells["CANTID"].Value = 0;
                RefrescarCarrito();
            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error al agregar al carrito. " + ex.Message + ", " + ex.InnerException?.Message);
            }
            finally
            {
                WaitingStop(this.DG);
            }
        }
        /// <summary>
        /// Removes the row's article, found by CODART, from the cart and redraws it; the cart panel
        /// shows a wait state meanwhile.
        /// </summary>
        public void EliminarDeCarrito(DataGridViewRow r)
        {
            Waiting(this.Carrito);
            String codart = Comunes.FuncionesComunes.NNString(r.Cells["CODART"].Value);
            this.ComproNoConHelper.RemoveCarrito(codart);
            RefrescarCarrito();
            WaitingStop(this.Carrito);
        }
        /// <summary>
        /// Empties the cart grid, asks the helper to remove the whole cart, and redraws, which
        /// rebinds the grid to the helper's detail table.
        /// </summary>
        private void EliminarCarrito()
        {
            Waiting(this.Carrito);
            DGProductosPedidos.Limpiar();
            this.ComproNoConHelper.RemoveCarrito();
            RefrescarCarrito();
            WaitingStop(this.Carrito);
        }

        /// <summary>
        /// Sets a cart line to the quantity typed in the cart grid. It passes the row's own SESION
        /// and true as the last argument, where AgregarACarrito passes the current session and
        /// false. Here the carrito check comes before the block check, and either one stops without
        /// a change.
        /// </summary>
        private void EditarCarrito(DataGridViewRow r)
        {
            try
            {
                Waiting(this.DGProductosPedidos);
                String codart = Comunes.FuncionesComunes.NNString(r.Cells["CODART"].Value);
                int cantidad = Comunes.FuncionesComunes.NNInt32(r.Cells["CANTID"].Value);
                String sesion = Comunes.FuncionesComunes.NNString(r.Cells["SESION"].Value);

                if (this.ComproNoConHelper.ActualizaCarrito == false)
                {
                    MessageBox.Show("Debe ser un comprobante valido como carrito.");
                    return;
                }

                if (ComproNoConHelper.Cuenta.TIPO_ != 1)
                {
                    MessageBox.Show("Cuenta temporalmente bloqueada para operar.", "Atención", MessageBoxButtons.OK,
                        MessageBoxIcon.Error);
                    return;
                }

                this.ComproNoConHelper.AgregarOEditarCarrito(codart, cantidad, sesion, false, true);

                RefrescarCarrito();

            }
            catch (Exception ex)
            {
                MyLogger.logger.Error("Error al agregar al carrito. " + ex.Message + ", " + ex.InnerException?.Message);
            }
            finally
            {
                WaitingStop(this.DGProductosPedidos);
            }


        }

        #endregion

        #region Diseñador

        /// <summary>
        /// Disposes the designer container's components before the base class cleans up.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Designer-built layout: MainFlow holds dp1, with the filters, DG and the footer label
        /// Pie, and Carrito, with the totals, the pickup box, both buttons and the cart grid.
        /// Carrito is capped at 400 pixels wide.
        /// </summary>
        private void InitializeComponent()
        {
            this.MainFlow = new Wisej.Web.FlowLayoutPanel();
            this.dp1 = new BaseControls.DataFlowPanel();
            this.DPFiltros = new BaseControls.DataFlowPanel();
            this.DG = new BaseControls.DataGrid();
            this.Pie = new Wisej.Web.Label();
            this.Carrito = new BaseControls.DataFlowPanel();
            this.DPResumenTotales = new BaseControls.DataFlowPanel();
            this.chkRetirarXReparto = new BaseControls.CheckBoxModel();
            this.btnFinalizarPedido = new BaseControls.ButtomModel();
            this.btnLimpiarPedido = new BaseControls.ButtomModel();
            this.DGProductosPedidos = new BaseControls.DataGrid();
            this.MainFlow.SuspendLayout();
            this.dp1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DG)).BeginInit();
            this.Carrito.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGProductosPedidos)).BeginInit();
            this.SuspendLayout();
            // 
            // MainFlow
            // 
            this.MainFlow.AutoScroll = true;
            this.MainFlow.Controls.Add(this.dp1);
            this.MainFlow.Controls.Add(this.Carrito);
            this.MainFlow.Dock = Wisej.Web.DockStyle.Fill;
            this.MainFlow.Location = new System.Drawing.Point(0, 0);
            this.MainFlow.MinimumSize = new System.Drawing.Size(400, 0);
            this.MainFlow.Name = "MainFlow";
            this.MainFlow.Size = new System.Drawing.Size(1683, 808);
            this.MainFlow.TabIndex = 0;
            // 
            // dp1
            // 
            this.dp1.AutoSize = true;
            this.dp1.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.dp1.Controls.Add(this.DPFiltros);
            this.dp1.Controls.Add(this.DG);
            this.dp1.Controls.Add(this.Pie);
            this.MainFlow.SetFillWeight(this.dp1, 1);
            this.dp1.Location = new System.Drawing.Point(3, 3);
            this.dp1.MinimumSize = new System.Drawing.Size(380, 0);
            this.dp1.Name = "dp1";
            this.dp1.Size = new System.Drawing.Size(1271, 489);
            this.dp1.TabIndex = 0;
            // 
            // DPFiltros
            // 
            this.DPFiltros.AutoScroll = true;
            this.DPFiltros.AutoSize = true;
            this.DPFiltros.EsFilterPanel = true;
            this.dp1.SetFillWeight(this.DPFiltros, 1);
            this.dp1.SetFlowBreak(this.DPFiltros, true);
            this.DPFiltros.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPFiltros.Location = new System.Drawing.Point(3, 3);
            this.DPFiltros.MinimumSize = new System.Drawing.Size(0, 50);
            this.DPFiltros.Name = "DPFiltros";
            this.DPFiltros.ShowHeader = true;
            this.DPFiltros.Size = new System.Drawing.Size(1263, 50);
            this.DPFiltros.TabIndex = 0;
            this.DPFiltros.Text = "Filtros";
            this.DPFiltros.Titulo = "Filtros";
            // 
            // DG
            // 
            this.DG.AutoGenerateColumns = false;
            this.dp1.SetFillWeight(this.DG, 1);
            this.dp1.SetFlowBreak(this.DG, true);
            this.DG.Location = new System.Drawing.Point(3, 59);
            this.DG.Name = "DG";
            this.DG.Size = new System.Drawing.Size(1263, 400);
            this.DG.TabIndex = 1;
            // 
            // Pie
            // 
            this.Pie.AutoSize = true;
            this.Pie.Dock = Wisej.Web.DockStyle.Fill;
            this.dp1.SetFillWeight(this.Pie, 1);
            this.Pie.Location = new System.Drawing.Point(3, 465);
            this.Pie.Name = "Pie";
            this.Pie.Size = new System.Drawing.Size(1263, 19);
            this.Pie.TabIndex = 2;
            this.Pie.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Carrito
            // 
            this.Carrito.AutoSize = true;
            this.Carrito.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.Carrito.Controls.Add(this.DPResumenTotales);
            this.Carrito.Controls.Add(this.chkRetirarXReparto);
            this.Carrito.Controls.Add(this.btnFinalizarPedido);
            this.Carrito.Controls.Add(this.btnLimpiarPedido);
            this.Carrito.Controls.Add(this.DGProductosPedidos);
            this.MainFlow.SetFillWeight(this.Carrito, 1);
            this.Carrito.Location = new System.Drawing.Point(1280, 3);
            this.Carrito.MaximumSize = new System.Drawing.Size(400, 0);
            this.Carrito.MinimumSize = new System.Drawing.Size(380, 0);
            this.Carrito.Name = "Carrito";
            this.Carrito.Size = new System.Drawing.Size(400, 456);
            this.Carrito.TabIndex = 1;
            // 
            // DPResumenTotales
            // 
            this.DPResumenTotales.AutoSize = true;
            this.Carrito.SetFillWeight(this.DPResumenTotales, 1);
            this.Carrito.SetFlowBreak(this.DPResumenTotales, true);
            this.DPResumenTotales.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPResumenTotales.Location = new System.Drawing.Point(3, 3);
            this.DPResumenTotales.MinimumSize = new System.Drawing.Size(0, 50);
            this.DPResumenTotales.Name = "DPResumenTotales";
            this.DPResumenTotales.ShowHeader = true;
            this.DPResumenTotales.Size = new System.Drawing.Size(392, 50);
            this.DPResumenTotales.TabIndex = 0;
            this.DPResumenTotales.Text = "Resumen de Totales";
            this.DPResumenTotales.Titulo = "Resumen de Totales";
            // 
            // chkRetirarXReparto
            // 
            this.chkRetirarXReparto.Dock = Wisej.Web.DockStyle.Fill;
            this.Carrito.SetFillWeight(this.chkRetirarXReparto, 1);
            this.Carrito.SetFlowBreak(this.chkRetirarXReparto, true);
            this.chkRetirarXReparto.Location = new System.Drawing.Point(3, 59);
            this.chkRetirarXReparto.Name = "chkRetirarXReparto";
            this.chkRetirarXReparto.Size = new System.Drawing.Size(392, 40);
            this.chkRetirarXReparto.TabIndex = 1;
            this.chkRetirarXReparto.Text = "checkBoxModel1";
            // 
            // btnFinalizarPedido
            // 
            this.Carrito.SetFillWeight(this.btnFinalizarPedido, 1);
            this.btnFinalizarPedido.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/save-button.svg";
            this.btnFinalizarPedido.Location = new System.Drawing.Point(3, 105);
            this.btnFinalizarPedido.Name = "btnFinalizarPedido";
            this.btnFinalizarPedido.Size = new System.Drawing.Size(326, 40);
            this.btnFinalizarPedido.TabIndex = 2;
            this.btnFinalizarPedido.Text = "buttomModel1";
            // 
            // btnLimpiarPedido
            // 
            this.Carrito.SetFlowBreak(this.btnLimpiarPedido, true);
            this.btnLimpiarPedido.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.btnLimpiarPedido.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/save-button.svg";
            this.btnLimpiarPedido.Location = new System.Drawing.Point(335, 105);
            this.btnLimpiarPedido.Name = "btnLimpiarPedido";
            this.btnLimpiarPedido.Size = new System.Drawing.Size(60, 40);
            this.btnLimpiarPedido.TabIndex = 3;
            // 
            // DGProductosPedidos
            // 
            this.Carrito.SetFillWeight(this.DGProductosPedidos, 1);
            this.Carrito.SetFlowBreak(this.DGProductosPedidos, true);
            this.DGProductosPedidos.Location = new System.Drawing.Point(3, 151);
            this.DGProductosPedidos.MaximumSize = new System.Drawing.Size(0, 350);
            this.DGProductosPedidos.Name = "DGProductosPedidos";
            this.DGProductosPedidos.Size = new System.Drawing.Size(392, 300);
            this.DGProductosPedidos.TabIndex = 4;
            // 
            // PedidoFarmaPanel
            // 
            this.Controls.Add(this.MainFlow);
            this.Name = "PedidoFarmaPanel";
            this.Size = new System.Drawing.Size(1683, 808);
            this.MainFlow.ResumeLayout(false);
            this.MainFlow.PerformLayout();
            this.dp1.ResumeLayout(false);
            this.dp1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DG)).EndInit();
            this.Carrito.ResumeLayout(false);
            this.Carrito.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DGProductosPedidos)).EndInit();
            this.ResumeLayout(false);
        }

        #endregion
    }
}
