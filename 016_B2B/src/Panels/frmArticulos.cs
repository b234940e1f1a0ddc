/*
 * Shows a filterable grid of articles and lets the user open, add, copy or delete one. The
 * constructor builds the filter items and grid columns, then runs a first query. Consultar reads
 * the filter panel, takes out the row limit and the wider-search flag, asks StockHelper for
 * matching articles and rebinds the grid. Double-click and Agregar set Estado and open the
 * "frmArticulosDatos" panel through the parent page. Copy and delete work through StockHelper with
 * a LOGS record built here or by FillLogs, then query again so the grid reflects the change.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Wisej.Base;
using Wisej.Web;
using System.Data;
using Comunes;
using BE_Stock;
using BaseControls;
using SylaVel;
using System.Xml.Linq;
using static Comunes.FuncionesComunes;

namespace B2B.Panels
{
    public partial class frmArticulos : BasePanel
    {
        /// <summary>
        /// Last query result bound to DGArt; the double-click handler checks its row count before
        /// acting.
        /// </summary>
        private DataTable dtArt;
        public Sistema Sis = new Sistema(EnvironmentHelper.Ent);
        public LOGS Log = new LOGS(EnvironmentHelper.Ent);
        public BEStock StockHelper = new BEStock(EnvironmentHelper.Ent);
        public PROCESOS_ART Proces = new PROCESOS_ART(EnvironmentHelper.Ent);
        public bool AmplioBusqueda;
        public bool ConProcesos;
        /// <summary>
        /// FilaSeleccionada, Estado and Columns are public and are set just before the details
        /// panel is shown, so they describe the article that panel is opened for.
        /// </summary>
        public DataRow FilaSeleccionada = null;
        public string Estado;
        public DataColumnCollection Columns;
        /// <summary>
        /// Row limit for queries, 1000 at start; Consultar replaces it with the LOSPRI filter
        /// value, and the LOSPRI item takes this as its default.
        /// </summary>
        public int LosPrimeros = 1000;
        private bool EsComp = false;
        /// <summary>
        /// GraboOK and FinOK hold the text results of the delete and copy calls, which are tested
        /// against "OK".
        /// </summary>
        private string GraboOK = "";
        private string OldCod = "";
        private string NewCod = "";
        private string FinOK = "";

        public frmArticulos()
        {
            // Event handlers are attached before ConfigurarControles and Consultar run, and
            // Consultar needs the filter items that ConfigurarControles creates.
            InitializeComponent();            
            DPFiltros.NecesitoBuscadorHelper += DPFiltros_NecesitoBuscadorHelper;
            DPFiltros.btnClicked += DPFiltros_HizoClick;
            DPFiltros.BuscadorPresionaEnter += DPFiltros_BuscadorPresionaEnter;
            DPFiltros.NecesitoValorPorDefecto += DPFiltros_NecesitoValorPorDefecto;
            DGArt.CellDoubleClick += DGArt_CellDoubleClick;
            DGArt.ConToolbar = true;
            ConfigurarControles();
            Consultar();
        }

        

        /// <summary>
        /// Hooks the grid toolbar's buttons by their exact captions; a button with no matching
        /// caption simply gets no handler.
        /// </summary>
        public override void Iniciar()
        {
            ToolBar toolbar = DGArt.Controls.OfType<ToolBar>().FirstOrDefault();
            ToolBarButton AgregarButton = toolbar.Buttons.OfType<ToolBarButton>().FirstOrDefault(b => b.Text == "Agregar");
            ToolBarButton CopiarButton = toolbar.Buttons.OfType<ToolBarButton>().FirstOrDefault(b => b.Text == "Copiar");
            ToolBarButton ImprimirButton = toolbar.Buttons.OfType<ToolBarButton>().FirstOrDefault(b => b.Text == "Imprimir");
            ToolBarButton EliminarButton = toolbar.Buttons.OfType<ToolBarButton>().FirstOrDefault(b => b.Text == "Borrar");
            if(AgregarButton != null)
            {
                AgregarButton.Click += new EventHandler(AgregarButton_Click);
            }
            if (CopiarButton != null)
            {
                CopiarButton.Click += new EventHandler(CopyButton_Click);
            }
            if (ImprimirButton != null)
            {
                ImprimirButton.Click += new EventHandler(PrintButton_Click);
            }
            if (EliminarButton != null)
            {
                EliminarButton.Click += new EventHandler(DeleteButton_Click);
            }
        }
        private void DGArt_CellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            // A negative row index comes from a click outside the data rows, so nothing happens
            // then.
            if (e.RowIndex >= 0)
            {
                DataGridViewRow? r = DGArt.Rows[e.RowIndex];
                if (r != null)
                {                    
                    if (dtArt.Rows.Count > 0)
                    {
                        // Needs a "CODIGO" column in the grid; a row whose code is empty is not
                        // opened.
                        string Code = NNString(r.Cells["CODIGO"].Value);
                        if (Code != "")
                        {
                            // Loads the article by code into StockHelper.Art before the details
                            // panel opens; Estado "M" marks it as an edit.
                            StockHelper.Art.CODIGO_ = Code;
                            StockHelper.Art.Validar();
                            FilaSeleccionada = DGArt.FilaSeleccionada;
                            Estado = "M";
                            Columns = DGArt.GetDataTable().Columns;
                            ((MainNavPage)ParentPage).ShowPanel("frmArticulosDatos", UseCase, "Articulos Datos", null);
                        }
                    }
                }
            }
        }

        #region Eventos Filtros
        private void DPFiltros_HizoClick(string btnName)
        {
            // "BUSCAR" is the name given to the button item in ConfigurarControles.
            if (btnName == "BUSCAR")
            {
                Consultar();
            }
        }
        /// <summary>
        /// Supplies the lookup helper for a finder item through the ref parameter; names not listed
        /// leave it unchanged, and errors are shown in a message box instead of being thrown.
        /// </summary>
        private void DPFiltros_NecesitoBuscadorHelper(DataItem d, ref Comunes.IBuscadorHelper bh)
        {
            Dictionary<string, object> Filtros = new Dictionary<string, object>();
            try
            {
                switch (d.Nombre)
                {
                    case "RUBRO":
                        bh = Sis.GetBuscadorHelperXTabla("RUBROS_ART", "NOMBRE", null, "", 500);                       
                        break;
                    case "MARCA":
                        bh = Sis.GetBuscadorHelperXTabla("MARCA", "NOMBRE", null, "", 500);
                        break;
                    case "SUBRUB":
                        // The sub-rubro list is narrowed to the chosen rubro only when RUBRO has a
                        // value and is checked; e.g. RUBRO checked with "10" gives the filter
                        // {RUBRO: "10"}, otherwise all sub-rubros are offered.
                        if (!String.IsNullOrEmpty(DPFiltros.Items["RUBRO"].ValString) && DPFiltros.Items["RUBRO"].Marcado == true)
                        {
                            Filtros.Add("RUBRO", DPFiltros.Items["RUBRO"].ValString);
                        }
                        bh = Sis.GetBuscadorHelperXTabla("SUBRUBROS_ART", "" , Filtros, "", 500);
                        break;
                    case "MODELO":
                        // Same rule for models: narrowed by MARCA only when MARCA is filled and
                        // checked.
                        if (!String.IsNullOrEmpty(DPFiltros.Items["MARCA"].ValString) && DPFiltros.Items["MARCA"].Marcado == true)
                        {
                            Filtros.Add("MARCA", DPFiltros.Items["MARCA"].ValString);
                        }
                        bh = Sis.GetBuscadorHelperXTabla("MODELO", "NOMBRE", Filtros, "", 500);
                        break;

                }


            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }
        /// <summary>
        /// Pressing Enter in RUBRO or MARCA rebuilds the helper of the dependent finder (SUBRUB or
        /// MODELO), so its list follows the new choice.
        /// </summary>
        private void DPFiltros_BuscadorPresionaEnter(DataItem d)
        {
            switch (d.Nombre)
            {
                case "RUBRO":
                    var IBUsrubrs = DPFiltros.Items["SUBRUB"].Control as TextBoxFinder;
                    // The helper is copied to a local because a property cannot be passed by ref,
                    // then written back.
                    var bhrubrs = IBUsrubrs.BH;
                    DPFiltros_NecesitoBuscadorHelper(DPFiltros.Items["SUBRUB"], ref bhrubrs);
                    IBUsrubrs.BH = bhrubrs;
                    break;
                case "MARCA":
                    var IBUSMods = DPFiltros.Items["MODELO"].Control as TextBoxFinder;
                    var bhMods = IBUSMods.BH;
                    DPFiltros_NecesitoBuscadorHelper(DPFiltros.Items["MODELO"], ref bhMods);
                    IBUSMods.BH = bhMods;
                    break;
            }
        }
        private void DPFiltros_NecesitoValorPorDefecto(DataItem d)
        {
            try
            {
                switch (d.Nombre)
                {
                    // LOSPRI defaults to the current LosPrimeros, so it shows the limit used by
                    // the last query.
                    case "LOSPRI":
                        d.Valor = LosPrimeros;
                        break;
                }
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }
        }
        #endregion
        #region Eventos Botones
        private void AgregarButton_Click(object sender, EventArgs e)
        {
            // Estado "A" marks the details panel as opened for a new article.
            Estado = "A";

            // Drops any open-panel entry for the same details panel and use case from OpenPanels
            // before ShowPanel is called.
            var o = EnvironmentHelper.OpenPanels.FirstOrDefault(x => x.Name == "frmArticulosDatos" && x.UseCase == this.UseCase);
            if (o != null)
                EnvironmentHelper.OpenPanels.Remove(o);
            ((MainNavPage)ParentPage).ShowPanel("frmArticulosDatos", UseCase, "Articulos Datos", null);
        }
        private void CopyButton_Click(object sender, EventArgs e)
        {
            var activeRow = DGArt.FilaSeleccionada;
            // An empty first cell is taken as "no article selected".
            if(activeRow[0] != DBNull.Value) 
            {
                StockHelper.Art.Validar();
                OldCod = activeRow["CODIGO"].ToString();
                EsComp = false;
                Estado = "A";
                var dialog = new InputDialog();
                // The dialog closes with OK only when the new code is non-empty and
                // StockHelper.Art.Validar() returns false for it, i.e. the code does not yet
                // exist; otherwise a message is shown and the dialog stays open.
                dialog.btnAceptar.Click += (object s, EventArgs d) =>
                {
                    NewCod = dialog.InputText;
                    StockHelper.Art.CODIGO_ = dialog.InputText;
                    if (dialog.InputText == "")
                    {
                        MessageBox.Show("¡El código no puede estar vacío!");
                        return;
                    }
                    if (StockHelper.Art.Validar())
                    {
                        MessageBox.Show("¡El código ingresado ya existe!");
                        return;
                    }
                    dialog.DialogResult = DialogResult.OK;
                    dialog.Close();
                };
                // Cancel closes the dialog with DialogResult.Cancel, so no copy is made.
                dialog.btnCancelar.Click += (object s, EventArgs d) =>
                {
                    dialog.DialogResult = DialogResult.Cancel;
                    dialog.Close();
                };
                if(dialog.ShowDialog() == DialogResult.OK)
                {
                    // Looks up the composition of the source article; the question about copying
                    // components is asked only when it has rows.
                    DataTable dt = StockHelper.ConsultarComposicion(OldCod, 0, "", 1);
                    if(dt.Rows.Count > 0)
                    {
                        DialogResult result = MessageBox.Show("¿Desea copiar los artículos compuestos?", "Copiar artículos compuestos", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                        if(result == DialogResult.Yes)
                        {
                            EsComp = true;
                        }
                    }
                    Log.USUARI_ = EnvironmentHelper.Ent.Usuario.NUMERO_;
                    Log.PKTEXT_ = NewCod;
                    // PKNUME_ is the numeric value of the new code, so a code such as "00123" logs
                    // 123; Val is used so a code with letters does not throw.
                    Log.PKNUME_ = NNInt32(Val(Log.PKTEXT_));
                    // The log entry is filled here instead of through FillLogs because its
                    // observation names both the new and the source code.
                    Log.CASOUS_ = "ALTAARTICU";
                    Log.OBSERV_ = "Se agregó: " + NewCod + " copia desde " + OldCod;
                    // The composition table is passed to ClonarTodo only when the user chose to
                    // copy components; otherwise null is passed.
                    if (!EsComp)
                    {
                        FinOK = StockHelper.ClonarTodo(OldCod, NewCod, false, null, ref Log);
                    }
                    else
                    {
                        FinOK = StockHelper.ClonarTodo(OldCod, NewCod, false, dt, ref Log);
                    }
                    // Only the exact result "OK" counts as success; any other text is shown as the
                    // error detail.
                    if (FinOK == "OK")
                    {
                        MessageBox.Show("¡Artículo copiado con éxito!");
                        Consultar();
                    }
                    else
                    {
                        MessageBox.Show("No se pudo copiar." + Environment.NewLine + FinOK, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    }
                }
            }
            else
            {
                MessageBox.Show("Debe seleccionar un artículo para copiarlo");
            }
                
        }
        private void PrintButton_Click(object sender, EventArgs e)
        {
            MessageBox.Show("Boton Imprimir Presionado");
        }
        private void DeleteButton_Click(object sender, EventArgs e)
        {
            // Estado "E" selects the delete operation in FillLogs and GrabarArticulo.
            Estado = "E";
            var activeRow = DGArt.FilaSeleccionada;
            if (activeRow[0] != DBNull.Value)
            {
                DialogResult result = MessageBox.Show("¿Está seguro de que desea borrar el artículo seleccionado?", "Eliminar Artículo", MessageBoxButtons.YesNo, MessageBoxIcon.Question);
                if(result == DialogResult.Yes)
                {
                    StockHelper.Art.CODIGO_ = NNString(activeRow["CODIGO"]);
                    // Loads the article by its code into StockHelper.Art, and FillLogs then takes
                    // the logged code from StockHelper.Art.CODIGO_.
                    StockHelper.Art.Validar();
                    (Log, string Operacion) = FillLogs(StockHelper, EnvironmentHelper.Ent, Estado);
                    GraboOK = StockHelper.GrabarArticulo(Estado, null, null, null, null, null, null, null, null, null, null, Operacion, ref Log);
                    // Any result starting with "OK" counts as success; exactly "OK-eliminado"
                    // selects the longer message about removal from the system and the store, any
                    // other OK result the plain one.
                    if (GraboOK.StartsWith("OK"))
                    {
                        MessageBox.Show($"¡Artículo eliminado {IIf(GraboOK != "OK-eliminado", "con éxito!", "del sistema y de la tienda e-Tienda!")}");
                        Consultar();
                    }
                    else
                    {
                        MessageBox.Show(GraboOK);
                    }
                }
            }
            else
            {
                MessageBox.Show("Debe seleccionar un artículo para eliminarlo");
            }
        }
        #endregion
        #region Metodos Utiles
        /// <summary>
        /// LOSPRI and AMPLI are read and removed from the filter dictionary before it is passed to
        /// ConsultarArticulos; the limit and the flag travel as their own arguments.
        /// </summary>
        public void Consultar()
        {
            Dictionary<string, object> Filtros = DPFiltros.Filtros;
            if (Filtros.ContainsKey("LOSPRI"))
            {
                LosPrimeros = NNInt32(Filtros["LOSPRI"]);
                Filtros.Remove("LOSPRI");
            }

            // Reset each time so an unchecked or missing AMPLI item means a normal search.
            AmplioBusqueda = false;
            if (Filtros.ContainsKey("AMPLI"))
            {
                AmplioBusqueda = NNBoolean(Filtros["AMPLI"]);
                Filtros.Remove("AMPLI");
            }
            if(LosPrimeros > 0)
            {
                dtArt = StockHelper.ConsultarArticulos(Filtros, LosPrimeros , true , AmplioBusqueda);
            }
            dtArt = StockHelper.ConsultarArticulos(Filtros, LosPrimeros, false, AmplioBusqueda);
            
            // The grid is reset before the new table is bound, then SetearGrilla lays it out
            // again.
            DGArt.Reset();
            DGArt.DSource = dtArt;
            DGArt.SetearGrilla();
        }
        private void ConfigurarControles()
        {
            // Item names here are the keys the other handlers use: CODIGO, RUBRO, MARCA, SUBRUB,
            // MODELO, LOSPRI, AMPLI and BUSCAR.
            DPFiltros.Items.Add("CODIGO", "Código", TiposDeControl.tdc_TextBox, 0, true, null, Type.GetType("System.String"));
            DPFiltros.Items.Add("RUBRO", "Rubro", TiposDeControl.tdc_TextBoxFinder, 0, true, null, Type.GetType("System.String"));
            DPFiltros.Items.Add("MARCA", "Marca", TiposDeControl.tdc_TextBoxFinder, 0, true, null, Type.GetType("System.String"));
            DPFiltros.Items.Add("DESCRI", "Descripción", TiposDeControl.tdc_TextBox, 0, true, null, Type.GetType("System.String"));
            DPFiltros.Items.Add("SUBRUB", "Sub-Rubro", TiposDeControl.tdc_TextBoxFinder, 0, true, null, Type.GetType("System.String"));
            DPFiltros.Items.Add("MODELO", "Modelo", TiposDeControl.tdc_TextBoxFinder, 0, true, null, Type.GetType("System.String"));
            DPFiltros.Items.Add("LOSPRI", "Los Primeros", TiposDeControl.tdc_NumericUpDown, 0, false);
            DPFiltros.Items.Add("AMPLI", "Ampliar Busqueda", TiposDeControl.tdc_CheckBox, 0, false, null, Type.GetType("System.Boolean"));
            DPFiltros.Items.Add("BUSCAR", "Buscar", TiposDeControl.tdc_Button, 0, true);
            // Builds the filter controls from the items added above, so it must follow them.
            DPFiltros.ReCrearControles();
            // CODIGO must stay among the grid columns because the double-click handler reads it.
            DGArt.Items.Add("CODIGO", "Código", 20);
            DGArt.Items.Add("DESCRI", "Descripción", 40);
            DGArt.Items.Add("RUBRO", "Rubro", 20);
            DGArt.Items.Add("MARCA", "Marca", 20);
            DGArt.Tipo = TiposDeGrillas.ELEGIR_YA;
            DGArt.SetearGrilla();
            
        }
        /// <summary>
        /// Builds a new LOGS record for the article currently in StockHelper.Art and returns it
        /// with an operation string; the caller deconstructs the tuple into Log and Operacion.
        /// </summary>
        public static Tuple<LOGS, string> FillLogs(BEStock StockHelper, SylaVel.Entorno en, string sOpera)
        {
            var NroS = "";
            // The user number comes from the given environment, not from EnvironmentHelper, so the
            // method works with any Entorno.
            var Log = new LOGS(en) { USUARI_ = en.Usuario.NUMERO_, PKTEXT_ = StockHelper.Art.CODIGO_ };
            Log.PKNUME_ = NNInt32(Val(Log.PKTEXT_));
            // Sets the case code and observation per operation; e.g. "E" with code "123" gives
            // ELIMARTICU and "Se eliminó: 123". Any other letter leaves both fields unset.
            switch (sOpera)
            {
                case "A":
                    Log.CASOUS_ = "ALTAARTICU";
                    Log.OBSERV_ = "Se agregó: " + Log.PKTEXT_ + "\r\n";
                    break;
                case "M":
                    Log.CASOUS_ = "MODIARTICU";
                    // The "M" observation holds empty "Datos Anteriores" and "Datos Nuevos"
                    // headings.
                    Log.OBSERV_ = "Se modificó: " + Log.PKTEXT_ + "\r\nDatos Anteriores:\r\n\r\nDatos Nuevos:\r\n";
                    break;
                case "E":
                    Log.CASOUS_ = "ELIMARTICU";
                    Log.OBSERV_ = "Se eliminó: " + Log.PKTEXT_ + "\r\n";
                    break;
            }
            // NroS is never reassigned, so the second tuple item is "" in every case.
            return new Tuple<LOGS, string>(Log, NroS);
        }
        #endregion
    }
}
