/*
 * Extends the Wisej data grid so that its columns are built from a list of DataItem descriptions
 * and bound to a DataTable held in DSource, with host code hooked in through the events this class
 * raises. SetearGrilla is the central call: it resets the grid, binds DSource, creates one typed
 * column per item, sets widths, alignment and formats, and, when EsAgrupada is set, rebuilds the
 * rows as parent and child rows instead of binding. The Tipo value decides editability, selection
 * mode and how the selected row is read back. Cell validation, key presses and clicks are routed
 * to the host through the events, and search columns open a pop-up whose helper the host supplies.
 * State such as CargandoDatos_, HuboCambios_ and GrillaAgrupadaSeteada_ is shared between the
 * setup code and the handlers.
 */
using Comunes;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;
using Wisej.Web;
using Wisej.Web.Ext.ColumnFilter;
using Clipboard = Wisej.Web.Clipboard;
using ContentAlignment = System.Drawing.ContentAlignment;
using Control = Wisej.Web.Control;
using ToolBar = Wisej.Web.ToolBar;

namespace BaseControls
{
    public class DataGrid : Wisej.Web.DataGridView
    {

        /// <summary>
        /// Grid kind, which drives ReadOnly, SelectionMode, row adding and deleting, paste handling
        /// and how GetDataRow finds the selected row.
        /// </summary>
        private TiposDeGrillas Tipo_ = TiposDeGrillas.eConsulta;
        private DataGridViewSelectionMode ModoSeleccion_;
        private bool ModoPresentacion_ = false;
        private bool OcultarColumnas_ = false;
        private DataRow FilaSel;

        private void HeaderCheckBox_MouseClick(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Resolves the DataItem for the sending control through Items and raises
        /// BuscadorPresionaEnter with it, but only for character code 10 (line feed). SetearGrilla
        /// subscribes this handler for each search column it creates.
        /// </summary>
        private void DG_PresionoTeclas(object sender, Wisej.Web.KeyPressEventArgs e)
        {
            if (e.KeyChar == 10)
            {
                DataItem di = this.Items.GetItemFromControl(sender);
                if (this.BuscadorPresionaEnter != null)
                    this.BuscadorPresionaEnter(di);
            }
        }
        /// <summary>
        /// Same as the key handler but without a key check, so it raises BuscadorPresionaEnter for
        /// every call; the item may be null if the sender is not registered in Items.
        /// </summary>
        private void DG_BuscadorPresionaEnter(object sender, EventArgs e)
        {
            DataItem di = this.Items.GetItemFromControl(sender);
            if (this.BuscadorPresionaEnter != null)
                this.BuscadorPresionaEnter(di);
        }

        private void HeaderCheckBox_KeyUp(object sender, KeyEventArgs e)
        {
        }
        #region Eventos y delegados

        public delegate void BotonClickEventHandler(DataGridViewRow r, string campo);
        public event BotonClickEventHandler BotonClick;

        /// <summary>
        /// The helper is passed by reference, so a handler supplies it by assigning bh; a null left
        /// in place means no helper exists for that item.
        /// </summary>
        public delegate void NecesitoBuscadorHelperEventHandler(DataItem d, ref IBuscadorHelper bh);
        public event NecesitoBuscadorHelperEventHandler NecesitoBuscadorHelper;

        /// <summary>
        /// Raised while a combo box column is being built, before it is added, with the DataItem as
        /// sender so the handler can fill the column's items.
        /// </summary>
        public event EventHandler<DataGridViewComboBoxColumn> NecesitoComboBox;

        public delegate void BuscadorPresionaEnterEventHandler(DataItem d);

        public event BuscadorPresionaEnterEventHandler BuscadorPresionaEnter;

        /// <summary>
        /// The event arguments are passed by reference, so a handler may replace them and the
        /// caller sees the new object.
        /// </summary>
        public delegate void CambioCeldaEventHandler(DataGridViewRow row, string campo, ref DataGridViewCellEventArgs e);

        public event CambioCeldaEventHandler CambioCelda;

        /// <summary>
        /// Raised after the cell passed the earlier checks; handlers can set e.Cancel to keep the
        /// user in the cell.
        /// </summary>
        public delegate void ValidaCeldaEventHandler(DataGridViewRow row, string Campo, ref DataGridViewCellValidatingEventArgs e);

        public event ValidaCeldaEventHandler ValidaCelda;

        public delegate void FilaBorradaEventHandler(DataGridViewRowCancelEventArgs e);

        public event FilaBorradaEventHandler FilaBorrada;
        /// <summary>
        /// Copies the event to a local first, so a handler that unsubscribes between the null check
        /// and the call cannot cause a null call.
        /// </summary>
        public virtual void OnFilaBorrada(DataGridViewRowCancelEventArgs e)
        {
            FilaBorradaEventHandler handler = FilaBorrada;
            if (handler != null)
            {
                handler(e);
            }
        }

        /// <summary>
        /// Texto is passed by reference so the handler can rewrite the typed text before any other
        /// validation runs; setting e.Cancel here skips the server check and ValidaCelda.
        /// </summary>
        public delegate void ValidaCeldaAntesEventHandler(ref string Texto, DataGridViewRow row, string Campo, ref DataGridViewCellValidatingEventArgs e);

        public event ValidaCeldaAntesEventHandler ValidaCeldaAntes;

        public delegate void PresionoEnterEventHandler(DataGridViewRow r, string campo);

        public event PresionoEnterEventHandler PresionoEnter;
        public delegate void CambioFilaEventHandler(DataGridViewRow dr);
        public event CambioFilaEventHandler CambioFilaSeleccionada;
        public delegate void FinalizoSeteoGrillaEventHandler(DataGridView dg,DataTable dt);
        public event FinalizoSeteoGrillaEventHandler FinalizoSeteoGrilla;
        /// <summary>
        /// Raises FinalizoSeteoGrilla using the same local-copy pattern as OnFilaBorrada.
        /// </summary>
        protected void OnFinalizoSeteoGrilla(DataGridView dg, DataTable dt)
        {
            FinalizoSeteoGrillaEventHandler handler = FinalizoSeteoGrilla;
            if (handler != null)
            {
                handler(dg, dt);
            }
        }
        #endregion
        /// <summary>
        /// Reset runs after the column filters are created, leaving the grid unbound with no rows
        /// or columns until SetearGrilla is called. The simple filter panel is later used for check
        /// box columns, and the where panel for text and numeric columns.
        /// </summary>
        public DataGrid()
        {
            Items = new DataItems();
            Tipo = TiposDeGrillas.eConsulta;
            BorderStyle = Wisej.Web.BorderStyle.None;
            ScrollBars = ScrollBars.Both;
            ColFilterSimple = new ColumnFilter();
            ColFilterSimple.FilterPanelType = typeof(Wisej.Web.Ext.ColumnFilter.SimpleColumnFilterPanel);
            ColFilterSimple.FilteredImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/filter-circle-fill.svg";
            ColFilterSimple.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/filter.svg";

            ColFilterWhere = new ColumnFilter();
            ColFilterWhere.FilterPanelType = typeof(Wisej.Web.Ext.ColumnFilter.WhereColumnFilterPanel);
            ColFilterWhere.FilteredImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/filter-circle-fill.svg";
            ColFilterWhere.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/filter.svg";
            Reset();
            this.OcultarColumnas = false;
            DataError += DG_DataError;
            CellClick += DG_CellContentClick;
            Click += DG_Click;
            KeyDown += DG_KeyDown;
            CellValidating += DG_CellValidating;
        }
        /// <summary>
        /// A click anywhere on the grid reports the current row, which may be null when the grid
        /// has no rows.
        /// </summary>
        private void DG_Click(object sender, EventArgs e)
        {
            if (CambioFilaSeleccionada != null)
                CambioFilaSeleccionada(CurrentRow);
        }
        /// <summary>
        /// Enter raises PresionoEnter with the current row and the name of the current cell's
        /// column, only when a current row exists. Ctrl+V in an editable grid pastes the clipboard
        /// text.
        /// </summary>
        private void DG_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Wisej.Web.Keys.Enter)
            {
                if (sender is Wisej.Web.DataGridView db)
                {
                    if (db.CurrentRow != null)
                    {
                        if (PresionoEnter != null)
                        {
                            PresionoEnter(CurrentRow, Columns[CurrentCell.ColumnIndex].Name);
                        }
                    }
                }
            }
            if (e.KeyCode == Wisej.Web.Keys.V && e.Control)
            {
                // En un libre toma de este evento el pegado desde el excel.
                if (Tipo == TiposDeGrillas.eEditable && !CurrentCell.ReadOnly)
                {
                    // Every selected cell receives the same whole clipboard text; e.g. with three
                    // cells selected and "12" on the clipboard, all three become "12". The text is
                    // not split into rows or columns.
                    foreach (DataGridViewCell cell in SelectedCells)
                    {
                        cell.Value = Clipboard.GetText();
                    }

                }
            }

        }
        /// <summary>
        /// Fires BotonClick for a click on any data cell whose column has a matching DataItem, not
        /// only button columns. Header clicks (index -1) and clicks during data loading are
        /// ignored.
        /// </summary>
        private void DG_CellContentClick(object sender, DataGridViewCellEventArgs e)
        {
            if (CargandoDatos_) return;
            if (e.RowIndex > -1 && e.ColumnIndex > -1 && Items != null && Items[Columns[e.ColumnIndex].Name] != null)
            {
                if (BotonClick != null)
                {
                    BotonClick(Rows[e.RowIndex], Columns[e.ColumnIndex].Name);
                }
            }
        }
        /// <summary>
        /// Cancelling hides the grid's data errors instead of letting them surface as exceptions.
        /// </summary>
        private void DG_DataError(object sender, DataGridViewDataErrorEventArgs e)
        {
            e.Cancel = true;
        }

        /// <summary>
        /// Clears the underlying table. In grouped mode the rows were added unbound, so they must
        /// be cleared separately; any exception is swallowed, leaving the grid as it was.
        /// </summary>
        public void Limpiar()
        {
            try
            {
                GetDataTable()?.Clear();
                if (GrillaAgrupadaSeteada_)
                    Rows.Clear();
            }
            catch (Exception)
            {
            }
        }
        /// <summary>
        /// Only in an editable grid: marks the grid as changed and raises CambioCelda with the row
        /// and column name. Column index -1 (the row header) is skipped.
        /// </summary>
        private void DG_CellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (CargandoDatos_) return;
            if (Tipo == TiposDeGrillas.eEditable)
            {
                if (e.ColumnIndex >= 0)
                {
                    HuboCambios = true;
                    int celda = e.ColumnIndex;
                    string nombre = Columns[celda].Name;
                    if (this.CambioCelda != null)
                        this.CambioCelda(Rows[e.RowIndex], nombre, ref e);
                }
            }
        }

        /// <summary>
        /// Order matters: the data source and bindings are removed before rows and columns, so no
        /// bound rows are left referring to the old source.
        /// </summary>
        public void Reset()
        {
            DataSource = null;
            DataBindings.Clear();
            DataMember = "";
            Rows.Clear();
            Columns.Clear();
        }

        /// <summary>
        /// Replaces the selection with the single row at pIndex and reports it; an index outside
        /// Rows throws.
        /// </summary>
        public void SeleccionarFila(int pIndex)
        {
            this.ClearSelection();
            Rows[pIndex].Selected = true;
            if (CambioFilaSeleccionada != null)
                CambioFilaSeleccionada(Rows[pIndex]);
        }

        /// <summary>
        /// For each selected row that holds any data, FilaBorrada is raised before the row is
        /// removed from the grid, and the matching table row is removed only when the index is
        /// inside DSource's range. With no selection a message is shown instead.
        /// </summary>
        private void Borrar_Click(object sender, EventArgs e)
        {
            if (SelectedRows.Count > 0)
            {
                foreach (DataGridViewRow row in SelectedRows.Cast<DataGridViewRow>())
                {
                    if (!EsFilaVacia(row))
                    {

                        OnFilaBorrada(new DataGridViewRowCancelEventArgs(row));
                        Rows.Remove(row);
                        // Si se ordenan las columns al hacer flick en la columna,y adem
                        // ás las columnas se bindean con los datos, 
                        // no va a coincider la fila seleccionada con la posición del dato en el DataTable.
                        if (row.Index >= 0 && row.Index < DSource.Rows.Count)
                        {
                            DSource.Rows.RemoveAt(row.Index);
                        }

                    }
                }
            }
            else
            {
                MessageBox.Show("Debe seleccionar al menos una fila");
            }
        }

        /// <summary>
        /// A row is empty when each cell is null or only whitespace; e.g. cells (null, "  ", "")
        /// give true, while (null, "0") gives false.
        /// </summary>
        static bool EsFilaVacia(DataGridViewRow row)
        {
            foreach (var cell in row.Cells.Cast<DataGridViewCell>())
            {
                if (cell.Value != null && !string.IsNullOrWhiteSpace(cell.Value.ToString()))
                    return false;
            }
            return true; // Todas las celdas están vacías o son null
        }


        /// <summary>
        /// Reports false whenever the grid has no DataSource, including grouped mode, where the
        /// grid is unbound; otherwise it returns the flag set by the edit handlers.
        /// </summary>
        public bool HuboCambios
        {
            get
            {
                if (base.DataSource == null)
                {
                    return false;
                }
                else
                {
                    return HuboCambios_;
                }
            }
            set
            {
                HuboCambios_ = value;
            }
        }

        private bool HuboCambios_ = false;

        /// <summary>
        /// Not read anywhere in this class.
        /// </summary>
        private bool MostrarBuscadorAutomaticamente_ = true;

        /// <summary>
        /// While true, the click, value change and validation handlers return at once.
        /// </summary>
        private bool CargandoDatos_ = false;

        /// <summary>
        /// Set by SetearGrilla when it builds grouped rows; Limpiar reads it to also clear the
        /// unbound rows.
        /// </summary>
        private bool GrillaAgrupadaSeteada_ = false;
        private string strPieOriginal = "";

        private bool FijarTitulo_ = false;
        private bool CalculaTotales_ = false;
        private bool MostrarBuscador_ = false;
        private bool MostrarBuscadorEditable_ = false;

        public bool MostrarBuscadorAutomaticamente
        {
            get
            {
                return MostrarBuscadorAutomaticamente_;
            }
            set
            {
                MostrarBuscadorAutomaticamente_ = value;
            }
        }

        #region propiedades
        public TiposDeGrillas Tipo
        {
            get
            {
                return Tipo_;
            }
            set
            {
                Tipo_ = value;
            }
        }

        public bool ModoPresentacion
        {
            get
            {
                return ModoPresentacion_;
            }
            set
            {
                ModoPresentacion_ = value;
            }
        }

        /// <summary>
        /// True as soon as any item has a non-empty Grupo, and false when Items is null or empty.
        /// This is separate from EsAgrupada, which is what makes SetearGrilla build grouped rows,
        /// yet it decides how GetDataRow and GetDataTable read data.
        /// </summary>
        public bool ModoAgrupado
        {
            get
            {
                bool modoAgrupado = false;
                if (Items != null)
                {
                    if (Items.Count > 0)
                    {
                        foreach (DataItem item in Items)
                        {
                            if (!string.IsNullOrEmpty(item.Grupo))
                            {
                                modoAgrupado = true;
                                break;
                            }
                        }
                    }
                }
                return modoAgrupado;
            }
        }

        public bool EsAgrupada { get; set; }

        /// <summary>
        /// Setting an empty string hides the footer label; any other text, including null, leaves
        /// it visible.
        /// </summary>
        public string Pie
        {
            get
            {
                return lblPie.Text;
            }
            set
            {
                lblPie.Text = value;
                lblPie.Visible = (value != "");
            }
        }

        public ContentAlignment PieAlign
        {
            get
            {
                return lblPie.TextAlign;
            }
            set
            {
                lblPie.TextAlign = value;
            }
        }

        /// <summary>
        /// With no row given, the row is taken from the first selected row in a query grid or from
        /// the row of the first selected cell in an editable grid; other grid kinds return null. In
        /// grouped mode a new detached DataRow is filled from the row's cell values by column name,
        /// because grouped rows are not bound. The new-row placeholder gives null, and any
        /// exception, such as no selection or a row that is not bound, also gives null.
        /// </summary>
        public DataRow GetDataRow(DataGridViewRow dgvRow = null)
        {
            DataRow dtrow = null;
            try
            {
                if (dgvRow == null)
                {
                    if (Tipo == TiposDeGrillas.eConsulta)
                    {
                        dtrow = ((DataRowView)SelectedRows[0].DataBoundItem).Row;
                    }
                    else if ((Tipo == TiposDeGrillas.eEditable))
                    {
                        dtrow = ((DataRowView)Rows[SelectedCells[0].RowIndex].DataBoundItem).Row;
                    }
                }
                else
                {
                    if (!(dgvRow.DataGridView.Rows[dgvRow.Index].IsNewRow))
                    {
                        if (ModoAgrupado)
                        {
                            dtrow = GetDataTable().NewRow();
                            foreach (var bb in dgvRow.DataGridView.Columns)
                            {
                                dtrow[((DataGridViewColumn)bb).Name] = dgvRow.Cells[((DataGridViewColumn)bb).Name].Value;
                            }
                        }
                        else
                        {
                            dtrow = ((DataRowView)dgvRow.DataGridView.Rows[dgvRow.Index].DataBoundItem).Row;
                        }
                    }
                }
            }
            catch (Exception)
            {
                dtrow = null;
            }
            return dtrow;
        }

        /// <summary>
        /// In grouped mode the grid has no DataSource, so DSource is returned instead of casting
        /// DataSource.
        /// </summary>
        public DataTable GetDataTable()
        {
            if (ModoAgrupado)
                return DSource;
            else
                return (DataTable)DataSource;
        }

        /// <summary>
        /// Starts from a new detached empty row of DSource, so with nothing selected the caller
        /// gets a blank row rather than null. It returns null only when DSource is null or
        /// GetDataRow returns null. A query grid is read only while the grid is visible.
        /// </summary>
        public DataRow FilaSeleccionada
        {
            get
            {
                DataRow dtrow = null;
                if (DSource != null)
                {
                    try
                    {
                        dtrow = DSource.NewRow();
                        if (Tipo == TiposDeGrillas.eEditable)
                        {
                            if (SelectedCells.Count > 0)
                            {
                                dtrow = GetDataRow(Rows[SelectedCells[0].RowIndex]);
                            }
                        }
                        else
                        {
                            if (this.Visible && SelectedRows.Count > 0)
                            {
                                dtrow = GetDataRow(SelectedRows[0]);
                            }
                        }
                    }
                    catch (Exception)
                    {
                    }
                }
                return dtrow;
            }
        }

        public bool CalculaTotales
        {
            get
            {
                return CalculaTotales_;
            }
            set
            {
                CalculaTotales_ = value;
            }
        }

        public bool MostrarBuscador
        {
            get
            {
                return MostrarBuscador_;
            }
            set
            {
                MostrarBuscador_ = value;
            }
        }

        /// <summary>
        /// Setting this to any value, true or false, also turns MostrarBuscador on.
        /// </summary>
        public bool MostrarBuscadorEditable
        {
            get
            {
                return MostrarBuscadorEditable_;
            }
            set
            {
                MostrarBuscadorEditable_ = value;
                MostrarBuscador = true;
            }
        }

        public bool OcultarColumnas
        {
            get
            {
                return OcultarColumnas_;
            }
            set
            {
                OcultarColumnas_ = value;
            }
        }
        #endregion

        /// <summary>
        /// Header check boxes keyed by the position of their DataItem in Items.
        /// </summary>
        private Dictionary<int, CheckBox> molstHeaderCheckBox = new Dictionary<int, CheckBox>();
        private TextBoxFinder txtBuscador = new TextBoxFinder();
        private readonly Wisej.Web.Label lblPie = new Wisej.Web.Label();

        /// <summary>
        /// Column descriptions that SetearGrilla turns into columns; the handlers look items up by
        /// column name.
        /// </summary>
        public DataItems Items;
        /// <summary>
        /// Table bound by SetearGrilla and used for grouping, deletion and server validation.
        /// </summary>
        public DataTable DSource;
        public Wisej.Web.Ext.ColumnFilter.ColumnFilter ColFilterSimple;
        public Wisej.Web.Ext.ColumnFilter.ColumnFilter ColFilterWhere;

        public string StringXML;
        public Dictionary<string, string> FiltrosAplicados;
        public System.Drawing.Image LogoReporte;
        public DataSet ds;
        public bool apaisada;
        public IParametrosHelper PH;
        public bool ConToolbar;

        private bool PermitirReajustarTamañoFilas_ = true;

        /// <summary>
        /// Ignores columns with no DataItem. Text-like columns go through ValidaCeldaAntes, an
        /// optional server existence check and ValidaCelda, in that order, with each later step
        /// skipped once e.Cancel is set. Search and combo box columns instead open a search pop-up.
        /// </summary>
        private void DG_CellValidating(object sender, DataGridViewCellValidatingEventArgs e)
        {
            int col;
            string nom;

            if (CargandoDatos_) return;
            // Convertir el sender en DataGridView
            Wisej.Web.DataGridView DG = (Wisej.Web.DataGridView)sender;
            // Verificar que la columna editada es la que debe observarse
            string columnName = DG.Columns[e.ColumnIndex].Name;
            // Counting by name first keeps the indexer from being reached for columns that are not
            // described in Items.
            if (Items.Count(item => item.Nombre == columnName) == 0)
            {
                return;

            }
            DataItem di = Items[columnName];
            if (Tipo == TiposDeGrillas.eEditable)
            {
                HuboCambios = true;
            }
            if (di != null)
            {
                // Only these two control kinds continue to the pop-up; col and nom are set here
                // for use in its callback.
                if (di.TipoControl == TiposDeControl.eBuscador | di.TipoControl == TiposDeControl.eComboBox)
                {
                    nom = di.Nombre;
                    col = e.ColumnIndex;
                }
                else
                {
                    // The formatted value is what the user typed; handlers of ValidaCeldaAntes
                    // receive it by reference.
                    string texto = e.FormattedValue.ToString();
                    if (this.ValidaCeldaAntes != null)
                        this.ValidaCeldaAntes(ref texto, DG.Rows[e.RowIndex], di.Nombre, ref e);
                    if (e.Cancel == false)
                    {
                        string dummy = null;
                        if (DSource != null && DSource.TableName == "") DSource.TableName = "Para_Importar"; // si no tiene source puede ser un import.
                        // clsPar.ExisteCampo is given the typed value, the field name and the
                        // table name. When it reports false, the edit is cancelled and the message
                        // it returned through dummy is shown as the cell's error text.
                        if (di.ValidaEnServidor && DSource != null)
                        {
                            if (Comunes.clsPar.ExisteCampo(e.FormattedValue.ToString(), di.Nombre, DSource.TableName, ref dummy))
                            {
                                e.Cancel = false;
                            }
                            else
                            {
                                e.Cancel = true;
                                DG.SetCellErrorText(e.RowIndex, e.ColumnIndex, dummy);
                            }
                        }
                        if (this.ValidaCelda != null && e.Cancel == false)
                            this.ValidaCelda(DG.Rows[e.RowIndex], di.Nombre, ref e);
                    }
                    // Text-like columns end here and never reach the pop-up code below.
                    return;
                }
                IBuscadorHelper bh = null;
                // A handler must supply the helper; without one no pop-up is shown.
                NecesitoBuscadorHelper?.Invoke(di, ref bh);
                if (bh == null) return;

                // The pop-up is seeded with the text from the grid's last child control, taken as
                // the editing text box, and loads its data before it is shown.
                PopUpFinder pop = new PopUpFinder(bh);
                pop.XML_NOMBRE = "frmPopUpFinder.xml";
                var txtb = (TextBox)DG.Controls[DG.Controls.Count - 1];

                pop.txtBuscador.Text = txtb.Text;
                pop.RefreshData();
                // The callback passes the pop-up's selected row to the helper, then writes both
                // key and description back into the row. di.Formato is split on ':' into an action
                // and a target column: for "PK" the key goes to the target column and the
                // description to the edited column, otherwise the other way round. ValidaCelda is
                // then raised for the edited column.
                pop.ShowDialog($"Buscar {di.Nombre}", null, false, (sender, result) =>
                {
                    bh.Selecciona(pop.DG.FilaSeleccionada);
                    pop.Close();
                    string cadena = di.Formato;
                    string accion = Comunes.FuncionesComunes.ExtractValor(ref cadena, ":");
                    string campo = Comunes.FuncionesComunes.ExtractValor(ref cadena, ":");
                    if (accion == "PK")
                    {
                        DG.Rows[e.RowIndex].Cells[campo].Value = bh.PKSeleccionada;
                        DG.Rows[e.RowIndex].Cells[col].Value = bh.Seleccionado;
                    }
                    else
                    {
                        DG.Rows[e.RowIndex].Cells[campo].Value = bh.Seleccionado;
                        DG.Rows[e.RowIndex].Cells[col].Value = bh.PKSeleccionada;
                    }
                    if (this.ValidaCelda != null)
                        this.ValidaCelda(DG.Rows[e.RowIndex], nom, ref e);
                });
                // The edit is accepted at once; the values chosen in the pop-up are written later
                // by the callback.
                e.Cancel = false;
            }
        }
        #region Seteo de Grillas
        /// <summary>
        /// Limpia la grilla y setea una nueva en base a los Items (DataItems)
        /// </summary>
        /// <remarks></remarks>
        public void SetearGrilla()
        {
            // Any failure is logged and leaves the grid as built up to that point. Reset runs
            // first, and AutoGenerateColumns is off before DSource is bound, so only columns
            // created from Items appear and they bind through DataPropertyName.
            try
            {
                Reset();
                ScrollBars = ScrollBars.Both;
                AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None;
                AutoGenerateColumns = false;
                DataSource = DSource;

                // Both editable kinds allow editing; every other kind makes the grid read-only,
                // and only the query kind also selects full rows.
                if (Tipo == TiposDeGrillas.eEditable)
                {
                    ReadOnly = false;
                }
                else if (Tipo == TiposDeGrillas.eEditableCompleta)
                {
                    ReadOnly = false;
                }
                else
                {
                    ReadOnly = true;
                }
                if (Tipo == TiposDeGrillas.eConsulta)
                {
                    this.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
                }
                if (ConToolbar)
                {
                    AgregarToolBar();
                }

                if (Tipo == TiposDeGrillas.eEditable | Tipo == TiposDeGrillas.eEditableCompleta)
                {
                    AllowUserToAddRows = true;
                    AllowUserToDeleteRows = true;
                }

                AllowUserToOrderColumns = false;
                AllowUserToResizeColumns = true;

                ShowColumnVisibilityMenu = false;
                RowHeadersWidth = 16;
                DefaultRowHeight = 30;
                // Position of each item in Items, counted for every item, used to key header check
                // boxes.
                int cont = 0;
                foreach (DataItem di in Items)
                {
                    switch (di.TipoControl)
                    {
                        // The image column has no DataPropertyName, so binding does not fill it.
                        case TiposDeControl.eImagen:
                            {
                                var c = new DataGridViewImageColumn() { Name = di.Nombre, HeaderText = di.Etiqueta, MinimumWidth = 50, MaximumWidth = 100 };
                                Columns.Add(c);
                                break;
                            }
                        case TiposDeControl.eCheckBox:
                            {
                                var c = new DataGridViewCheckBoxColumn() { Name = di.Nombre, ThreeState = false, DataPropertyName = di.Nombre, MinimumWidth = 50, MaximumWidth = 50 };
                                Columns.Add(c);
                                // When a header check box is requested, the column header text is
                                // emptied and the label goes to the check box instead.
                                if (di.AgregarCheckBoxHeader)
                                {
                                    c.HeaderText = "";
                                    AddHeaderCheckBox(di.Nombre, cont, di.Etiqueta);
                                }
                                ColFilterSimple.SetShowFilter(c, true);
                                break;
                            }
                        case TiposDeControl.eComboBox:
                            {
                                var c = new DataGridViewComboBoxColumn() { Name = di.Nombre, DataPropertyName = di.Nombre };

                                if (NecesitoComboBox != null)
                                    this.NecesitoComboBox(di, c);

                                Columns.Add(c);
                                break;
                            }
                        case TiposDeControl.eFecha:
                            {
                                var c = new DataGridViewDateTimePickerColumn() { Name = di.Nombre, DataPropertyName = di.Nombre, MinimumWidth = 70, MaximumWidth = 90 };
                                Columns.Add(c);
                                break;
                            }
                        case TiposDeControl.eTextBox:
                            {
                                var c = new DataGridViewTextBoxColumn() { Name = di.Nombre, DataPropertyName = di.Nombre, MinimumWidth = 150, MaximumWidth = 700 };

                                Columns.Add(c);
                                ColFilterWhere.SetShowFilter(c, true);
                                c.Update();
                                break;
                            }
                        case TiposDeControl.eNumerico:
                            {
                                var c = new DataGridViewTextBoxColumn() { Name = di.Nombre, DataPropertyName = di.Nombre, MinimumWidth = 50, MaximumWidth = 100 };
                                c.InputType.Type = TextBoxType.Number;
                                Columns.Add(c);
                                ColFilterWhere.SetShowFilter(c, true);
                                c.Update();
                                break;
                            }
                        case TiposDeControl.eBoton:
                            {
                                var c = new DataGridViewButtonColumn() { Name = di.Nombre, DataPropertyName = di.Nombre, Text = di.Etiqueta, UseColumnTextForButtonValue = true, MinimumWidth = 35, MaximumWidth = 50 };
                                
                                Columns.Add(c);
                                break;
                            }
                        // The helper obtained from the host is stored in the column's Tag and may
                        // be null. Sorting is disabled, and a KeyPress subscription is added for
                        // each search column.
                        case TiposDeControl.eBuscador:
                            {
                                IBuscadorHelper bh = null;

                                NecesitoBuscadorHelper?.Invoke(di, ref bh);

                                var c = new DataGridViewTextBoxColumn() { Name = di.Nombre, DataPropertyName = di.Nombre, Tag = bh, SortMode = DataGridViewColumnSortMode.NotSortable, MinimumWidth = 90, MaximumWidth = 450 };
                                Columns.Add(c);
                                KeyPress += DG_PresionoTeclas;
                                break;
                            }
                    }
                    // Common settings applied to every column just created: visibility, header
                    // text and read-only flag from the item. Columns without a ValueType get no
                    // alignment or format.
                    if (Columns.Contains(di.Nombre))
                    {
                        Columns[di.Nombre].Visible = !di.Oculto;
                        Columns[di.Nombre].HeaderText = di.Etiqueta;
                        Columns[di.Nombre].ReadOnly = di.SoloLectura;
                        if (Columns[di.Nombre].ValueType != null)
                        {
                            if (di.TipoControl == TiposDeControl.eCheckBox)
                            {
                                Columns[di.Nombre].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                            }
                            else
                            {
                                // Alignment is chosen from the value type's full name: numbers to
                                // the right, booleans and buttons centred, everything else to the
                                // left.
                                switch (Columns[di.Nombre].ValueType.ToString() ?? "")
                                {
                                    case "System.Int64":
                                    case "System.Int32":
                                    case "System.Int16":
                                    case "System.Float":
                                    case "System.Double":
                                    case "System.Decimal":
                                        {
                                            Columns[di.Nombre].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                                            break;
                                        }
                                    case "System.Boolean":
                                        {
                                            Columns[di.Nombre].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                                            break;
                                        }
                                    default:
                                        {
                                            if (di.TipoControl == TiposDeControl.eBoton)
                                            {
                                                Columns[di.Nombre].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                                            }
                                            else
                                            {
                                                Columns[di.Nombre].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft;
                                            }

                                            break;
                                        }
                                }
                            }
                            // With no Formato, floating and decimal types get two decimals with
                            // group separators, e.g. 1234.5 shows as 1,234.50 in a culture using
                            // those separators; integers keep their format, and other types get
                            // none. Three Formato values are mapped to grouped patterns, and any
                            // other value is used as the format string itself.
                            if (di.Formato == "")
                            {
                                switch (Columns[di.Nombre].ValueType.ToString() ?? "")
                                {
                                    case "System.Int64":
                                    case "System.Int32":
                                    case "System.Int16":
                                        {
                                            break;
                                        }
                                    case "System.Double":
                                    case "System.Float":
                                    case "System.Decimal":
                                        {
                                            Columns[di.Nombre].DefaultCellStyle.Format = "#,0.00";
                                            break;
                                        }
                                    default:
                                        {
                                            Columns[di.Nombre].DefaultCellStyle.Format = "";
                                            break;
                                        }
                                }
                            }
                            else if (di.Formato == "0.0000")
                            {
                                Columns[di.Nombre].DefaultCellStyle.Format = "#,0.0000";
                            }
                            else if (di.Formato == "0.000000")
                            {
                                Columns[di.Nombre].DefaultCellStyle.Format = "#,0.000000";
                            }
                            else if (di.Formato == "$")
                            {
                                Columns[di.Nombre].DefaultCellStyle.Format = "$ #,0.0000";
                            }
                            else
                            {
                                Columns[di.Nombre].DefaultCellStyle.Format = di.Formato;
                            }
                        }
                    }
                    cont++;
                }
                int countrw = 0;
                int countro = 0;
                // An item with Ancho 0 gets an equal integer share of 100 over the visible items
                // and keeps it for later calls; e.g. four visible items get 25 each. Ancho is a
                // percentage of the space left after the row header and one pixel per visible
                // column: with Width 816, header 16 and four visible columns, (816 - 16 - 4) / 100
                // * 25 = 199 pixels.
                foreach (DataItem di in Items)
                {
                    if (di.Ancho == 0)
                    { 
                        di.Ancho = Convert.ToInt32(100 / Items.Count(x => !x.Oculto)); 
                    }
                    
                    if (Columns[di.Nombre] != null && !di.Oculto)
                    {
                        Columns[di.Nombre].HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter;
                        Columns[di.Nombre].Width =
                            (int)Math.Round(((Width - RowHeadersWidth) - Items.Count(x => !x.Oculto)) / 100d * di.Ancho);

                        if (di.SoloLectura)
                        {
                            countro = countro + 1;
                        }
                        else
                        {
                            countrw = countrw + 1;
                        }
                    }
                }
                // Items whose Formato is "Fill" take the remaining width; this runs after the
                // fixed widths have been set.
                foreach (DataItem di in Items)
                {
                    if (di.Formato == "Fill")
                    {
                        Columns[di.Nombre].AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
                    }
                }
                if (this.EsAgrupada)
                {

                    GrillaAgrupadaSeteada_ = true;
                    SetearGrillaAgrupada();
                }
                else
                    GrillaAgrupadaSeteada_ = false;
            }
            catch (Exception ex)
            {
                Comunes.MyLogger.logger.Error(ex, "No se pudo setear la grilla", ex.Message);
            }
        }

        /// <summary>
        /// Assigning by index replaces any earlier check box for the same position.
        /// </summary>
        private void AddHeaderCheckBox(string nombre, int p, string etiqueta)
        {
            var chk = new CheckBoxModel { Size = new System.Drawing.Size(15, 15), Name = "hchk" + nombre, Text = etiqueta };
            // An entry already present at the index is replaced. A control with the same name
            // is removed first, so the new checkbox replaces it among the grid's controls.
            molstHeaderCheckBox[p] = chk;
            if (Controls.ContainsKey(chk.Name))
            {
                Controls.RemoveByKey(chk.Name);
            }
            Controls.Add(chk);
        }

        /// <summary>
        /// Rebuilds the rows from DSource, reading column 0 as the group key and column 1 as its
        /// label. Groups are collected once per distinct key in the order first seen; e.g. source
        /// keys A, A, B give groups A and B, with A holding two child rows.
        /// </summary>
        private void SetearGrillaAgrupada()
        {

            HashSet<string> idFilasAgrupables = new HashSet<string>();
            DataTable dtOrigen = DSource;
            // Clone copies only the schema, so the group table has the same column types and
            // starts empty.
            DataTable dtGrupos = dtOrigen.Clone();
            void AgregarFilaAgrupable(DataRow dr)
            {
                // En dtOrigen tenemos que el id de la fila agrupable esta en la columna 0.
                string clave = dr[0].ToString();
                if (!idFilasAgrupables.Contains(clave))
                {
                    idFilasAgrupables.Add(clave);

                    // Clonar la fila y agregarla a dt2
                    DataRow nuevaFila = dtGrupos.NewRow();
                    nuevaFila[0] = clave;
                    nuevaFila[1] = dr[1];
                    dtGrupos.Rows.Add(nuevaFila);
                }
            }
            // Recorremos la tabla original para llenar el HashSet.
            foreach (DataRow dr in dtOrigen.Rows)
            {
                AgregarFilaAgrupable(dr);

            }
            // The DataSource is removed so rows can be added by hand. Each group row fills the
            // first two grid columns, and each child row copies the source values of grid columns
            // whose names exist in the source table and is then linked to its group through
            // ParentRow.
            void CrearGrupos(DataTable dtGrupos)
            {
                this.SuspendLayout();
                DataSource = null;
                // Diccionario para acceder rápidamente a las filas de Origen según Cod
                Dictionary<string, List<DataRow>> dicOrigen = new Dictionary<string, List<DataRow>>();
                // Builds the key-to-rows map in one pass so each group finds its children without
                // scanning the whole table again.
                foreach (DataRow filaOrigen1 in dtOrigen.Rows)
                {
                    string codFila = filaOrigen1[0].ToString();
                    if (!dicOrigen.ContainsKey(codFila))
                    {
                        dicOrigen[codFila] = new List<DataRow>();
                    }
                    dicOrigen[codFila].Add(filaOrigen1);
                }
                // Por cada fila agrupable 
                foreach (DataRow filaGrupo in dtGrupos.Rows)
                {
                    int indexPadre = Rows.Add();
                    this[0, indexPadre].Value = filaGrupo[0];
                    this[1, indexPadre].Value = filaGrupo[1];
                    string codFila = filaGrupo[0].ToString();
                    // Bindear las filas hijas de esta fila agrupable con la fila Agrupable._
                    // Para esto se busca en el diccionario los hijos que corresponden a esta agrupable, _
                    string codKey = codFila;
                    if(dicOrigen.TryGetValue(codKey, out List<DataRow> filasOrigen))
                    {
                        foreach (DataRow filaOrigen in filasOrigen)
                        {
                            int indexHijo = Rows.Add();
                            // Recorro las columnas del grid excepto el codigo y nombre del agrupable
                            foreach (DataGridViewColumn col in Columns.Cast<DataGridViewColumn>())
                            {
                                string nombreColumna = col.Name;
                                if (filaOrigen.Table.Columns.Contains(nombreColumna))
                                {
                                    int indiceColumna = filaOrigen.Table.Columns.IndexOf(nombreColumna);

                                    // Asignar el valor de Origen a Destino en la columna correspondiente
                                    this[col, indexHijo].Value = filaOrigen[indiceColumna];
                                }
                            }
                            Rows[indexHijo].ParentRow = Rows[indexPadre];
                        }
                    }
                }

                // Agregar row Totales
                AddSummaryRows(SummaryType.Sum,SummaryRowPosition.BottomFrozen,Columns[0],Columns["SALDO"],null,null);
                ResumeLayout();
            }

            CrearGrupos(dtGrupos);
        }

        private void ConfigurarTxtBuscador()
        {

        }
        private void ConfigurarDGTotales()
        {

        }
        #endregion
        /// <summary>
        /// Row indexes at or above RowCount are ignored.
        /// </summary>
        void UpdateColumns(int r)
        {
            // Use this to update sortable columns while editing their value
            if (r < RowCount)
            {
                for (int c = 0, loopTo = Columns.Count - 1; c <= loopTo; c++)
                {
                    Rows[r].Cells[c].Value = Rows[r].Cells[c].Value;
                }
            }
        }

        /// <summary>
        /// Adds at most one toolbar: if the grid already holds a ToolBar control, nothing is added,
        /// so repeated SetearGrilla calls with ConToolbar set do not stack toolbars.
        /// </summary>
        public void AgregarToolBar()
        {
            var f = Controls.OfType<Wisej.Web.ToolBar>().FirstOrDefault();
            if (f == null)
            {
                var tb = new ToolBar() { Dock = DockStyle.Top, Height = 60 };
                tb.BackColor = System.Drawing.ColorTranslator.FromHtml("#F4F6DE");
                var br1 = new ToolBarButton("Agregar"){ ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/rounded-add-button.svg" };
                var br2 = new ToolBarButton("Copiar") { ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/copy-content.svg" };
                var br3 = new ToolBarButton("Imprimir") { ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/printer-printing-document.svg" };
                var br4 = new ToolBarButton("Borrar") { ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/rubbish-bin-delete-button.svg" };
                tb.Buttons.AddRange(new ToolBarButton[] { br1, br2, br3, br4 });
                Controls.Add(tb);
            }
        }
    }
}
