/*
 * Edits a single article in a tabbed panel with sections for general data, prices, stock, price
 * lists, composition, applications, families and attributes. The constructor builds every field
 * panel and grid column and wires the lookup, check, cell-change and row-delete handlers. Iniciar
 * reads the state from the frmArticulos panel and, in state "M", loads the selected row through
 * EnlazarDatos and CargarDatos. While the user edits, price fields are recomputed in place, and
 * rows deleted from grids are copied into lists so they are not lost. Accept copies the panel
 * values into StockHelper.Art, merges the family grids and attribute controls into tables, and
 * passes everything to StockHelper.GrabarArticulo.
 */
using BaseControls;
using SylaVel;
using BE_Stock;
using Comunes;
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Linq;
using Wisej.Web;

namespace B2B.Panels
{
    public partial class frmArticulosDatos : BasePanel
    {
        /// <summary>
        /// Set by PasarDatos in state "M": it holds the loaded row's CODIGO when the code in the
        /// panel differs from it, and is empty otherwise. GrabarArticulo receives it as the last
        /// key argument before the log.
        /// </summary>
        string OldCod = "";
        public int LosPrimeros = 1000;
        public Sistema Sis;

        string FinOK = "";
        /// <summary>
        /// Result text of GrabarArticulo. Success is recognised only by an "OK" prefix; any other
        /// value is shown to the user as the error detail.
        /// </summary>
        string GraboOK = "";

        /// <summary>
        /// Replaced on each accept by the log that frmArticulos.FillLogs returns, then passed by
        /// ref to GrabarArticulo.
        /// </summary>
        public LOGS Log;

        /// <summary>
        /// Holds the current article in Art. CargarDatos uses Art.CODIGO_ as the key for every
        /// query, and PasarDatos writes the panel values into Art before saving.
        /// </summary>
        public BEStock StockHelper;
        public PROCESOS_ART Proces;

        /// <summary>
        /// Per-article tables that CargarDatos loads by article code and binds to the grids. dtPro,
        /// dtLis, dtComp and dtAplicaciones are handed back to GrabarArticulo as they stand in the
        /// grids.
        /// </summary>
        DataTable dtPro;
        DataTable dtStk;
        DataTable dtStkPorDep;
        DataTable dtLis;
        DataTable dtComp;
        /// <summary>
        /// Detached copies of rows the user deletes from DGListas. CargarDatos clears the list so
        /// that deletions made on one article are never sent with another.
        /// </summary>
        List<DataRow> listaPreBorrados;

        /// <summary>
        /// Table for DGListComp when InicializarGrillas fills it. CargarListPreComposicion binds
        /// that grid to a fresh query instead.
        /// </summary>
        DataTable dtLisComp;

        /// <summary>
        /// Cleared in CargarDatos and passed to GrabarArticulo together with dtComp.
        /// </summary>
        List<DataRow> listaCompBorrados;

        /// <summary>
        /// Applications of the article. Rows deleted from DGAplicaciones are copied into the list
        /// below before they disappear.
        /// </summary>
        DataTable dtAplicaciones;
        List<DataRow> listaAplicacionesBorradas;

        /// <summary>
        /// dtFamilias lists the family types, and ConfigurarControles builds one tab per type from
        /// it. dtFamiliasXArt holds the article's family rows, which CargarDatos splits across
        /// those tabs by TIPO. dtFamiliasXArtCombinadas is the merge of all tab grids, built on
        /// accept.
        /// </summary>
        DataTable dtFamilias;
        DataTable dtFamiliasXArt;
        DataTable dtFamiliasXArtCombinadas;

        /// <summary>
        /// Attribute definitions for the article's rubro and product type; each one becomes a
        /// control in DPAtr. Stored values in dtAtributosXArticulo override the defaults, and
        /// dtAtributosCombinados is rebuilt from the controls on accept.
        /// </summary>
        DataTable dtAtributos;
        DataTable dtAtributosXArticulo;
        DataTable dtAtributosCombinados;
        List<DataRow> listaFamiliasXArtBorradas;

        public bool AmplioBusqueda = false;
        /// <summary>
        /// Read only in ConfigurarControles, which runs from the constructor. It sets the NOMPRO
        /// width (25 or 50) and whether DESPRO is visible, so changing it after construction does
        /// not reshape DGPrecios.
        /// </summary>
        public bool ConProcesos = false;

        /// <summary>
        /// Chooses the base for the percentages in DGListas. When true the base is PRELIS; when
        /// false it is COSREP, read after a fresh CalcularPrecios.
        /// </summary>
        public bool ConPreLis = false;
        /// <summary>
        /// Mirrors the ESCOMP check. It enables the composition tab and decides whether
        /// CargarComposicion and PasarDatosComposicion compute sums or zero them.
        /// </summary>
        bool EsComp = false;
        /// <summary>
        /// Composition code built as TIPCOS plus TIPPRE, for example 2 + 20 = 22. CargarComposicion
        /// decodes the same codes 11, 12, 21 and 22, and accept copies the value into Art.TIPCOM_.
        /// </summary>
        short TipCom = 0;

        Image foto;
        /// <summary>
        /// Copied from frmArticulos in Iniciar. "M" loads and compares an existing article, and "E"
        /// makes PasarDatos reload the stored article instead of reading the panels.
        /// </summary>
        string Estado;
        /// <summary>
        /// Name of the top-level tab that was last selected.
        /// </summary>
        string SolapaActiva = "";
        /// <summary>
        /// Column set of the frmArticulos grid. PasarDatos walks these columns to compare the old
        /// values with the new ones.
        /// </summary>
        DataColumnCollection Columns;

        /// <summary>
        /// Set while DGListas_CambioCelda writes its dependent cells, so a nested call returns
        /// immediately instead of recomputing again.
        /// </summary>
        bool CambiandoCampos = false;
        /// <summary>
        /// Row selected in frmArticulos. It supplies the bound values, the display names in
        /// DPDatos_EnlazaDato, the foreign keys in CargarForaneasDP and the before values in
        /// PasarDatos.
        /// </summary>
        DataRow DatosArticulo;

        /// <summary>
        /// Created in InicializarForm. CargarDatos resolves the sub-rubro first and then its rubro
        /// to get the rubro number for the attribute query.
        /// </summary>
        RUBROS_ART Rubro;
        SUBRUBROS_ART SubRub;
        MARCA Marcas;
        MODELO Modelo;

        /// <summary>
        /// Order matters: the controls must exist before handlers attach, and the helpers must
        /// exist before ConfigurarControles. ConfigurarControles reads StockHelper.Art.Columns and
        /// ConsultarFamilias, and the deletion lists must exist before any row can be deleted.
        /// </summary>
        public frmArticulosDatos()
        {
            InitializeComponent();

            // DPDatos raises lookup requests, the ESCOMP check, Enter in a lookup (which rebuilds
            // the dependent lookup) and per-field binding for display text.
            DPDatos.NecesitoBuscadorHelper += DPDatos_NecesitoBuscadorHelper;
            DPDatos.HizoCheck += DPDatos_HizoCheck;
            DPDatos.BuscadorPresionaEnter += DPDatos_BuscadorPresionaEnter;
            DPDatos.EnlazaDato += DPDatos_EnlazaDato;

            DPPrecios.NecesitoComboBox += DPprecios_NecesitoComboBox;
            DPPrecios.NecesitoBuscadorHelper += DPPrecios_NecesitoBuscadorHelper;
            DPPrecios.ValidarCampo += DPPrecios_ValidarCampo;

            DGPrecios.NecesitoBuscadorHelper += DGPrecios_NecesitoBuscadorHelper;

            DGListas.NecesitoBuscadorHelper += DGListas_NecesitoBuscadorHelper;
            DGListas.UserDeletingRow += DGListas_BorrandoFila;
            DGListas.CambioCelda += DGListas_CambioCelda;

            this.DGAplicaciones.NecesitoBuscadorHelper += this.DGAplicaciones_NecesitoBuscadorHelper;
            this.DGAplicaciones.CambioCelda += this.DGAplicaciones_CambioCelda;
            this.DGAplicaciones.FilaBorrada += this.DGAplicaciones_BorrandoFila;

            btnCancelar.Click += BtnCancelar_Click;
            btnAceptar.Click += BtnAceptar_Click;

            TCDatos.Selected += TCDatos_Selected;
            // All four helpers share EnvironmentHelper.Ent. They are created here, after the
            // handlers but before ConfigurarControles, which already uses StockHelper and Sis.
            StockHelper = new BEStock(EnvironmentHelper.Ent);
            Log = new LOGS(EnvironmentHelper.Ent);
            Sis = new Sistema(EnvironmentHelper.Ent);
            Proces = new PROCESOS_ART(EnvironmentHelper.Ent);

            listaPreBorrados = new List<DataRow>();
            listaCompBorrados = new List<DataRow>();
            listaAplicacionesBorradas = new List<DataRow>();
            listaFamiliasXArtBorradas = new List<DataRow>();

            // InicializarForm comes after ConfigurarControles. It creates the Rubro and SubRub
            // objects that CargarDatos later needs.
            ConfigurarControles();
            InicializarForm();
        }

        /// <summary>
        /// Only state "M" loads data; any other state leaves the panels as ConfigurarControles
        /// built them. The frmArticulos panel is looked up again for each value read.
        /// </summary>
        public override void Iniciar()
        {
            Estado = ((frmArticulos)MainNavPage.GetPanel("frmArticulos", this.UseCase)).Estado;
            if (Estado == "M")
            {
                DatosArticulo = ((frmArticulos)MainNavPage.GetPanel("frmArticulos", this.UseCase)).FilaSeleccionada;
                Columns = ((frmArticulos)MainNavPage.GetPanel("frmArticulos", this.UseCase)).Columns;
                // The helper is keyed by the selected row's CODIGO before Validar, because
                // CargarDatos queries every table by Art.CODIGO_ and reads SUBRUB_ and TIPPRO_
                // from Art.
                StockHelper.Art.CODIGO_ = FuncionesComunes.NNString(DatosArticulo["CODIGO"]);
                StockHelper.Art.Validar();
                // DPDatos is bound here first. CargarDatos binds the remaining panels and grids
                // afterwards.
                EnlazarDatos(DatosArticulo);
                CargarDatos();
            }
        }

        private void TCDatos_Selected(object sender, TabControlEventArgs e)
        {
            // Stores the name of the newly selected page, such as "pagPrecios".
            SolapaActiva = TCDatos.SelectedTab.Name;
        }

        /// <summary>
        /// Binds DPDatos to the row, then loads the article's image bytes by code and converts them
        /// to an Image. When there is no image, the picture box falls back to the icon resource.
        /// </summary>
        void EnlazarDatos(DataRow datosArticulo)
        {

            DPDatos.EnlazarDatos(datosArticulo);

            foto = FuncionesFront.ByteToImage(StockHelper.ObtenerImagenArticulo(FuncionesComunes.NNString(datosArticulo["CODIGO"])));

            if (foto != null)
            {
                PB.Image = foto;
                PB.SizeMode = PictureBoxSizeMode.Zoom;
                // With a real photo, the box grows from the designer's 94x100 to at least 200x200
                // and zooms the image to fit.
                PB.MinimumSize = new Size(200, 200);
            }
            else
                PB.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/image-fill.svg";
        }

        /// <summary>
        /// Only the NOMPRO column gets a helper, an accounts lookup; for any other column BH is
        /// left unchanged.
        /// </summary>
        void DGPrecios_NecesitoBuscadorHelper(BaseControls.DataItem d, ref IBuscadorHelper BH)
        {
            string nom_col = d.Nombre;
            if (nom_col == "NOMPRO")
                BH = Sis.GetBusHelperCuentas(2);
        }
        /// <summary>
        /// The LISPRE column looks up the price-list table with no extra filter.
        /// </summary>
        void DGListas_NecesitoBuscadorHelper(BaseControls.DataItem d, ref IBuscadorHelper BH)
        {
            string nom_col = d.Nombre;
            if (nom_col == "LISPRE")
                BH = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.LISTAPRECIOS.ToString(), "");
        }

        /// <summary>
        /// Copies the deleted row's values into a new row of dtLis that is never added to the
        /// table. The copy survives after the grid removes the original and is sent to
        /// GrabarArticulo. If the copy fails, the deletion is cancelled so the grid and the list
        /// stay in step.
        /// </summary>
        void DGListas_BorrandoFila(Object sender, DataGridViewRowCancelEventArgs e)
        {
            try
            {
                DataRow r = dtLis.NewRow();
                r.ItemArray = (e.Row.DataBoundItem as DataRowView)
									.Row.ItemArray.Clone() as object[];
                listaPreBorrados.Add(r);

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Keeps PRECIO, PORCEN and PREIVA of a price-list row consistent with the base cost and
        /// the IVA rate in DPPrecios. Whichever of the three the user edited, the other two are
        /// rebuilt from it; editing LISPRE instead fills in the list's category.
        /// </summary>
        void DGListas_CambioCelda(DataGridViewRow row, string Campo, ref DataGridViewCellEventArgs e)
        {
            // Re-entry guard: the cells written below must not start another round of
            // recomputation.
            if (CambiandoCampos == true) return;
            try
            {

                CambiandoCampos = true;

                decimal coss = 0;
                decimal precio = 0;
                decimal porc = 0;
                decimal preiva = 0;

                if (this.ConPreLis == true)
                {
                    coss = this.DPPrecios.Items["PRELIS"].ValDecimal;
                }
                else
                {
                    // Recalculates first so that COSREP reflects the current bonus and utility
                    // text before it is used as the base.
                    this.CalcularPrecios();
                    coss = this.DPPrecios.Items["COSREP"].ValDecimal;
                }

                switch (Campo)
                {
                    case "LISPRE":
                        // The hidden NUMLIS column, filled by the LISPRE lookup, identifies the
                        // list. If its category does not validate, CATEGO keeps its old value.
                        this.StockHelper.ListaPre.NUMERO_ = Comunes.FuncionesComunes.NNInt16(
                            row.Cells["NUMLIS"].Value);
                        this.StockHelper.ListaPre.Validar();
                        CATEGORIAS cat = new CATEGORIAS(EnvironmentHelper.Ent);
                        cat.NUMERO_ = StockHelper.ListaPre.CATEGO_;
                        if (!cat.Validar())
                            break;
                        row.Cells["CATEGO"].Value = cat.NOMBRE_;
                        break;
                    case "PRECIO":
                        // Example: base 100, PRECIO 125, IVA 21 gives PORCEN (125/100 − 1)·100 =
                        // 25 and PREIVA 125·1.21 = 151.25. With a base of zero, PORCEN stays 0 to
                        // avoid dividing by zero.
                        precio = Comunes.FuncionesComunes.NNDecimal(row.Cells[Campo].Value);
                        if (coss != 0)
                            porc = Math.Round((precio / coss - 1) * 100, 6);
                        preiva = precio * (1 + (this.DPPrecios.Items["IVA"].ValDecimal) / 100);
                        row.Cells["PORCEN"].Value = porc;
                        row.Cells["PREIVA"].Value = preiva;
                        break;
                    case "PORCEN":
                        // Example: base 80, PORCEN 50 gives PRECIO 80·1.5 = 120, rounded to 4
                        // decimals. With IVA 10.5, PREIVA is 132.6.
                        porc = Comunes.FuncionesComunes.NNDecimal(row.Cells[Campo].Value);
                        precio = Math.Round(coss * (1 + (porc / 100)), 4);
                        preiva = precio * (1 + (this.DPPrecios.Items["IVA"].ValDecimal) / 100);
                        row.Cells["PRECIO"].Value = precio;
                        row.Cells["PREIVA"].Value = preiva;
                        break;
                    case "PREIVA":
                        // Example: PREIVA 121 with IVA 21 gives PRECIO 100. Against a base of 80,
                        // PORCEN is 25. PRECIO is not rounded here.
                        preiva = Comunes.FuncionesComunes.NNDecimal(row.Cells[Campo].Value);
                        precio = preiva / (1 + (this.DPPrecios.Items["IVA"].ValDecimal) / 100);
                        if (coss != 0)
                            porc = Math.Round((precio / coss - 1) * 100, 6);
                        row.Cells["PORCEN"].Value = porc;
                        row.Cells["PRECIO"].Value = precio;
                        break;
                }
                // The finally block still runs on this return, so the guard is always reset.
                return;
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
            finally
            {
                CambiandoCampos = false;
            }
        }

        /// <summary>
        /// MODELO uses the named "MODELOS" helper, and MARCA uses the brand table; other columns
        /// keep BH unchanged. Errors are only shown to the user.
        /// </summary>
        void DGAplicaciones_NecesitoBuscadorHelper(BaseControls.DataItem d, ref IBuscadorHelper BH)
        {
            try
            {
                Dictionary<string, object> dic = new Dictionary<string, object>();
                switch (d.Nombre)
                {
                    case "MODELO":
                        BH = Sis.GetBuscadorHelper("MODELOS");
                        break;
                    case "MARCA":
                        BH = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.MARCA.ToString(), "");
                        break;
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// After a MODELO pick, the MODELO column's Tag is read as a DataRow. When it is set, its
        /// MARCA value is copied into the read-only MARCA cell; otherwise MARCA is left as it was.
        /// </summary>
        void DGAplicaciones_CambioCelda(DataGridViewRow row, string Campo, ref DataGridViewCellEventArgs e)
        {
            try
            {
                if (Campo == "MODELO")
                {
                    DataRow campoTag = (DataRow)this.DGAplicaciones.Columns[Campo].Tag;
                    if (campoTag != null)
                        row.Cells["MARCA"].Value = campoTag["MARCA"];
                }
                return;
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }
        /// <summary>
        /// Same pattern as the price-list deletion: it keeps a detached copy in
        /// listaAplicacionesBorradas, and on failure it cancels the delete.
        /// </summary>
        void DGAplicaciones_BorrandoFila(DataGridViewRowCancelEventArgs e)
        {
            try
            {
                DataRow r = dtAplicaciones.NewRow();
                r.ItemArray = ((DataRowView)e.Row.DataBoundItem)
									.Row.ItemArray.Clone() as object[];
                listaAplicacionesBorradas.Add(r);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                e.Cancel = true;
            }
        }

        /// <summary>
        /// Shared by every family tab grid. TIPO looks up family types, and DESTINO looks up
        /// articles, with DESCRI passed as the second lookup argument.
        /// </summary>
        void GrillaFamilia_NecesitoBuscadorHelper(DataItem d, ref IBuscadorHelper BH)
        {
            string nom_col = d.Nombre;
            if (nom_col == "TIPO")
                BH = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.FAMILIAS_TIPO.ToString(), "");
            else
            if (nom_col == "DESTINO")
                BH = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.ARTICULOS.ToString(), "DESCRI");
        }
        /// <summary>
        /// Each family grid's Text was set to its family NUMERO in ConfigurarControles. A row with
        /// a chosen DESTINO is therefore stamped with the type of the tab it sits in.
        /// </summary>
        void GrillaFamilia_CambioCelda(DataGridViewRow row, string Campo, ref DataGridViewCellEventArgs e)
        {
            if (Campo == "DESTINO")
            {
                string s = row.DataGridView.Text;
                if (s != null)
                    row.Cells["TIPO"].Value = s;
            }
        }

        /// <summary>
        /// The copy is made from whichever table dtFamiliasXArt refers to at deletion time and is
        /// collected for GrabarArticulo.
        /// </summary>
        void GrillaFamilia_BorrandoFila(DataGridViewRowCancelEventArgs e)
        {
            try
            {
                DataRow r = dtFamiliasXArt.NewRow();
                r.ItemArray = ((DataRowView)e.Row.DataBoundItem)
									.Row.ItemArray.Clone() as object[];
                listaFamiliasXArtBorradas.Add(r);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                e.Cancel = true;
            }
        }


        /// <summary>
        /// Returns the lookup for a DPDatos field. SUBRUB and MODELO are filtered by the current
        /// RUBRO and MARCA values, and building either filtered helper also clears the field's
        /// value. This way a sub-rubro or model from a different parent does not stay selected.
        /// </summary>
        void DPDatos_NecesitoBuscadorHelper(BaseControls.DataItem d, ref IBuscadorHelper bh)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "UBICAC":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.UBICACIONES_ART.ToString(), "");
                        break;
                    case "RUBRO":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.RUBROS_ART.ToString(), "");
                        break;

                    case "MARCA":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.MARCA.ToString(), "");
                        break;

                    case "PERFIL":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.PERFILES.ToString(), "");
                        break;

                    case "UNIDAD":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.UNIDADES.ToString(), "");
                        break;

                    case "TIPPRO":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.TIPO_PRODUCTO.ToString(), "");
                        break;

                    case "PRESEN":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.PRESENTACIONES.ToString(), "");
                        break;

                    case "SUBRUB":
                        Dictionary<string, object> dicc = new Dictionary<string, object>();
                        // The filter applies only when a RUBRO is chosen and the item carries the
                        // label "Sub-Rubro". Without a rubro, the lookup lists all sub-rubros and
                        // the current value is kept.
                        if ((DPDatos.Items["RUBRO"].ValString != "") && (d.Etiqueta == "Sub-Rubro"))
                        {
                            dicc.Add("RUBRO", DPDatos.Items["RUBRO"].ValString);
                            d.Valor = null;
                            d.Valor = "";
                        }
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.SUBRUBROS_ART.ToString(), "NOMBRE", dicc);
                        break;
                    case "MODELO":
                        Dictionary<string, object> dicc1 = new Dictionary<string, object>();
                        // Items in the "Filtros" group never get the MARCA filter and are never
                        // cleared.
                        if ((this.DPDatos.Items["MARCA"].ValString != "") && (d.Grupo != "Filtros"))
                        {
                            dicc1.Add("MARCA", this.DPDatos.Items["MARCA"].ValString);
                            d.Valor = null;
                            d.Valor = "";
                        }
                        bh = Sis.GetBuscadorHelperXTabla("MODELO", "NOMBRE", dicc1);
                        break;
                }
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }
        /// <summary>
        /// Checking ESCOMP enables the composition tab and switches composition sums on; unchecking
        /// disables the tab.
        /// </summary>
        void DPDatos_HizoCheck(BaseControls.DataItem d)
        {

            string nom_col = d.Nombre;
            if (nom_col == "ESCOMP")
            {
                this.pagComposicion.Enabled = FuncionesComunes.NNBoolean(d.Valor);
                this.EsComp = FuncionesComunes.NNBoolean(d.Valor);
            }
        }

        /// <summary>
        /// After Enter in MARCA or RUBRO, the helper of MODELO or SUBRUB is rebuilt with the new
        /// parent as filter, which also empties that dependent field. Enter in any other field does
        /// nothing.
        /// </summary>
        void DPDatos_BuscadorPresionaEnter(BaseControls.DataItem d)
        {
            string nom_col = d.Nombre;
            IBuscadorHelper bh;
            if (nom_col == "MARCA")
            {
                bh = null;
                DPDatos_NecesitoBuscadorHelper(DPDatos.Items["MODELO"], ref bh);
                ((TextBoxFinder)DPDatos.Items["MODELO"].Control).BH = bh;
            }
            else
            if (nom_col == "RUBRO")
            {
                bh = null;
                DPDatos_NecesitoBuscadorHelper(DPDatos.Items["SUBRUB"], ref bh);
                ((TextBoxFinder)DPDatos.Items["SUBRUB"].Control).BH = bh;
            }
        }

        /// <summary>
        /// Sets the text shown in lookup fields from DatosArticulo, so it needs that row to be set.
        /// Most fields use the matching nom_ column, but MARCA and RUBRO read the MARCA and RUBRO
        /// columns directly.
        /// </summary>
        void DPDatos_EnlazaDato(DataItem d)
        {
            switch (d.Nombre)
            {
                case "PRESEN":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_PRESEN"]);
                    break;
                case "MARCA":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["MARCA"]);
                    break;

                case "RUBRO":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["RUBRO"]);
                    break;

                case "MODELO":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_MODELO"]);
                    break;

                case "MONEDA":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_MONEDA"]);
                    break;

                case "PERFIL":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_PERFIL"]);
                    break;

                case "SUBRUB":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_SUBRUB"]);
                    break;

                case "TIPMOV":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_TIPMOV"]);
                    break;

                case "TIPPRO":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_TIPPRO"]);
                    break;

                case "UNIDAD":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_UNIDAD"]);
                    break;

                case "UBICAC":
                    ((TextBoxFinder)d.Control).Text = FuncionesComunes.NNString(DatosArticulo["nom_UBICAC"]);
                    break;
            }
        }

        /// <summary>
        /// Fills the IVA combo from the IVAS table, with NUMER1 as both shown text and value. When
        /// the table has rows, it preselects the company's parameter PORIVA0001 if that parameter
        /// validates; otherwise the combo keeps its own default selection.
        /// </summary>
        void DPprecios_NecesitoComboBox(BaseControls.DataItem d, ref Wisej.Web.ComboBox cbo)
        {
            DataTable dt = new DataTable();
            try
            {
                string nom_col = d.Nombre;
                if (nom_col == "IVA")
                {
                    dt = Sis.GetTablas(Sistema.Tablas.IVAS.ToString(), "");
                    cbo.DataSource = dt;
                    cbo.DisplayMember = "NUMER1";
                    cbo.ValueMember = "NUMER1";
                    if ((dt != null) && (dt.Rows.Count > 0))
                    {
                        PARAMETROS pParam = new PARAMETROS(EnvironmentHelper.Ent);
                        pParam.EMPRES_ = EnvironmentHelper.Ent.Empresa.NUMERO_;
                        pParam.CODIGO_ = "PORIVA0001";
                        if (pParam.Validar()) cbo.SelectedValue = pParam.NUMER1_;
                    }
                }
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// TIPMOV and MONEDA get table lookups; other fields keep bh unchanged.
        /// </summary>
        void DPPrecios_NecesitoBuscadorHelper(BaseControls.DataItem d, ref IBuscadorHelper bh)
        {
            try
            {
                switch (d.Nombre)
                {
                    case "TIPMOV":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.TIPOMOV.ToString(), "");
                        break;
                    case "MONEDA":
                        bh = Sis.GetBuscadorHelperXTabla(Sistema.Tablas.MONEDAS.ToString(), "");
                        break;
                }
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        void DPPrecios_ValidarCampo(DataItem d)
        {
            // Validating any price field recomputes the whole price block, not just the dependent
            // fields.
            this.CalcularPrecios();
        }

        /// <summary>
        /// Loads the options of one attribute, identified by its number, into a combo that shows
        /// VALOR and stores NUMERO. CargarDatos calls it after ReCrearControles, when the combo
        /// exists.
        /// </summary>
        void DPAtr_NecesitoComboBox(ref Wisej.Web.ComboBox cbo, string atributo)
        {
            try
            {
                DataTable dt = Sis.GetTablas(Sistema.Tablas.ATRIBUTOS_OPCIONES.ToString(), atributo);
                cbo.DataSource = dt;
                cbo.DisplayMember = "VALOR";
                cbo.ValueMember = "NUMERO";
            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// Returns to the use case without saving anything.
        /// </summary>
        private void BtnCancelar_Click(object sender, EventArgs e)
        {
            ((MainNavPage)this.ParentPage).ShowUseCase(this.UseCase);
        }

        /// <summary>
        /// Order matters. PasarDatos fills Art and OldCod, the merges build the family and
        /// attribute tables, TipCom is copied, FillLogs builds the log, and only then does
        /// GrabarArticulo receive all tables and deletion lists.
        /// </summary>
        private void BtnAceptar_Click(object sender, EventArgs e)
        {
            PasarDatos();
            CombinarFamiliasXArt();
            CombinarAtributosArt();
            this.StockHelper.Art.TIPCOM_ = this.TipCom;
            string LogStr;
            (Log, LogStr) = frmArticulos.FillLogs(StockHelper, EnvironmentHelper.Ent, Estado);
            GraboOK = StockHelper.GrabarArticulo(Estado, dtPro, dtLis, listaPreBorrados, listaCompBorrados, dtComp, dtAplicaciones, listaAplicacionesBorradas, dtFamiliasXArtCombinadas, listaFamiliasXArtBorradas, dtAtributosCombinados, OldCod, ref Log);
            if (GraboOK.StartsWith("OK"))
            {
                MessageBox.Show("¡Artículo grabado con éxito!", "Información");
                // vuelvo a enlazar algunos campos clave del BF con sus buscadorhelpers correctos
                IBuscadorHelper bh = null;
                IBuscadorHelper bh1 = null;
                DPDatos_NecesitoBuscadorHelper(DPDatos.Items["MODELO"], ref bh);
                DPDatos_NecesitoBuscadorHelper(DPDatos.Items["SUBRUB"], ref bh1);
                ((TextBoxFinder)DPDatos.Items["MODELO"].Control).BH = bh;
                ((TextBoxFinder)DPDatos.Items["SUBRUB"].Control).BH = bh1;

                // Puts the stored keys back into the lookup fields, then copies the panels into
                // Art again. After that, the list in frmArticulos is re-queried and shown.
                CargarForaneasDP();
                PasarDatos();

                ((frmArticulos)MainNavPage.GetPanel("frmArticulos", this.UseCase)).Consultar();
                ((MainNavPage)this.ParentPage).ShowUseCase(this.UseCase);
            }
            else
                MessageBox.Show(("Error al guardar." + Environment.NewLine + GraboOK), caption: "Error", icon: MessageBoxIcon.Error);
        }

        /// <summary>
        /// Loads every section for the article in Art.CODIGO_. It queries the tables, resets the
        /// deletion lists, binds the panels, recalculates prices, binds the grids, then fills the
        /// stock totals, composition, family tabs and attribute controls in that order.
        /// </summary>
        void CargarDatos()
        {
            dtPro = StockHelper.ConsultarCostosProveedor(StockHelper.Art.CODIGO_);
            dtStk = StockHelper.ConsultarStockArticulo(StockHelper.Art.CODIGO_);
            dtStkPorDep = StockHelper.ConsultarStockPorDepositos(StockHelper.Art.CODIGO_);
            dtLis = StockHelper.ConsultarPreciosPorLista(StockHelper.Art.CODIGO_);
            listaPreBorrados.Clear();

            dtComp = StockHelper.ConsultarComposicion(StockHelper.Art.CODIGO_, 0);
            listaCompBorrados.Clear();

            dtAplicaciones = StockHelper.ConsultarAplicacionesArticulo(StockHelper.Art.CODIGO_);
            listaAplicacionesBorradas.Clear();

            dtFamiliasXArt = StockHelper.ConsultarFamiliasXArticulo(StockHelper.Art.CODIGO_);
            listaFamiliasXArtBorradas.Clear();

            // The rubro is resolved through the sub-rubro's RUBRO_ rather than read from the
            // article. The attribute query then uses that rubro and the article's TIPPRO_.
            this.SubRub.NUMERO_ = StockHelper.Art.SUBRUB_;
            this.SubRub.Validar();
            this.Rubro.NUMERO_ = this.SubRub.RUBRO_;
            this.Rubro.Validar();
            this.dtAtributos = StockHelper.ConsultarAtributos(this.Rubro.NUMERO_.ToString(), StockHelper.Art.TIPPRO_.ToString());
            this.dtAtributosXArticulo = StockHelper.ConsultarAtributosXArticulo(StockHelper.Art.CODIGO_);
            // Only DPPrecios is cleared before binding; the other panels are bound over their
            // current contents.
            this.DPPrecios.Limpiar();
            this.DPPrecios.EnlazarDatos(this.DatosArticulo);
            this.DPOtrosVal.EnlazarDatos(this.DatosArticulo);
            this.DPStock.EnlazarDatos(this.DatosArticulo);
            this.DPDatosAFIP.EnlazarDatos(this.DatosArticulo);
            // Run after binding so the read-only results such as COSTO, TOT_IVA and TOTAL match
            // the stored inputs.
            this.CalcularPrecios();
            DGPrecios.DSource = dtPro;
            DGPrecios.SetearGrilla();
            DGStock.DSource = dtStkPorDep;
            DGStock.SetearGrilla();
            // Only the first row of dtStk is used. With no rows, the four stock fields keep
            // whatever they showed before.
            if (dtStk != null && dtStk.Rows.Count > 0)
            {
                DPStock.Items["STKEGR"].Valor = dtStk.Rows[0]["STKEGR"];
                DPStock.Items["STKFIS"].Valor = dtStk.Rows[0]["STKFIS"];
                DPStock.Items["STKREA"].Valor = dtStk.Rows[0]["STKREA"];
                DPStock.Items["STKING"].Valor = dtStk.Rows[0]["STKING"];
            }

            DGListas.DSource = dtLis;
            DGListas.SetearGrilla();

            DGComp.DSource = dtComp;
            DGComp.SetearGrilla();
            // Must follow the DGComp binding, because CargarComposicion reads dtComp's first row
            // and DGComp's table.
            CargarComposicion(this.DatosArticulo);

            DGAplicaciones.DSource = dtAplicaciones;
            DGAplicaciones.SetearGrilla();

            // Each family row finds the tab whose Name equals its TIPO and binds that tab's grid
            // to a copy of all rows of that type. Example: rows of types 1, 1 and 2 bind tab "1"
            // to a two-row copy (twice) and tab "2" to a one-row copy. Tabs with no rows keep
            // their current table.
            if (dtFamiliasXArt.Rows.Count > 0)
            {
                foreach (DataRow dr in dtFamiliasXArt.Rows)
                {
                    int tipo = Convert.ToInt16(dr["TIPO"]);
                    foreach (TabPage tp in tabFamilias.TabPages)
                    {
                        int frm_tip = Convert.ToInt32(tp.Name);
                        if (tipo == frm_tip)
                        {
                            DataGrid dg = tp.Controls["grillaFamilia"] as DataGrid;
                            if (dg == null) break;
                            dg.DSource = System.Data.DataTableExtensions.CopyToDataTable<DataRow>(dtFamiliasXArt.Select("TIPO = " + tipo));
                            dg.SetearGrilla();
                            break;
                        }
                    }
                }
            }
            else
            {
                // With no family rows at all, every tab grid is bound to the same empty
                // dtFamiliasXArt.
                foreach (TabPage tp in tabFamilias.TabPages)
                {
                    DataGrid dg = tp.Controls["grillaFamilia"] as DataGrid;
                    if (dg != null)
                    {
                        dg.DSource = dtFamiliasXArt;
                        dg.SetearGrilla();
                    }
                }
            }

            // Rebuilds the attribute controls. Definitions are keyed by NUMERO, so a repeated
            // number keeps only the last row, and each item is named by that number with NOMBRE as
            // its label and TIPOCTRL as its control type.
            this.DPAtr.Items.Clear();

            Dictionary<int, DataRow> DD = new Dictionary<int, DataRow>();
            foreach (DataRow dr in dtAtributos.Rows)
            {
                int col_num = Convert.ToInt32(dr["NUMERO"]);
                DD[col_num] = dr;
            }

            foreach (int key in DD.Keys)
            {
                DataRow dr = DD[key];
                string col_nom = Convert.ToString(dr["NOMBRE"]);
                TiposDeControl ctrl = (TiposDeControl)Convert.ToInt32(dr["TIPOCTRL"]);

                this.DPAtr.Items.Add(Convert.ToString(key), col_nom, ctrl, 0, true, null, null, null, null, false, 0, 0, "", true, "", null);
            }

            // Controls exist only after this, so combo filling and value setting must come later.
            this.DPAtr.ReCrearControles();

            foreach (DataRow dr in dtAtributos.Rows)
            {
                if (Convert.ToInt32(dr["TIPOCTRL"]) == (int)TiposDeControl.Combo__)
                {
                    Wisej.Web.ComboBox cbo = (Wisej.Web.ComboBox)this.DPAtr.Items[Convert.ToString(dr["NUMERO"])].Control;
                    DPAtr_NecesitoComboBox(ref cbo, Convert.ToString(dr["NUMERO"]));
                }
                // First every attribute gets its default VALDEF; stored values then overwrite it
                // below.
                this.DPAtr.Items[Convert.ToString(dr["NUMERO"])].Valor = dr["VALDEF"];
            }

            if (dtAtributosXArticulo != null)
            {
                foreach (DataRow dr in dtAtributosXArticulo.Rows)
                {
                    int atrib = Convert.ToInt32(dr["ATRIBUTO"]);
                    // Stored values for attribute numbers that are not among the current
                    // definitions are ignored.
                    if (DD.ContainsKey(atrib))
                    {
                        this.DPAtr.Items[Convert.ToString(atrib)].Valor = dr["VALOR"];
                    }
                }
            }
            this.DPAtr.Estado = EstadosPanel.Nuevo;
        }

        /// <summary>
        /// Declares the fields of each panel and the columns of each grid. A panel shows new items
        /// only after ReCrearControles, so each block ends with it. The family tabs are built here
        /// from the family types.
        /// </summary>
        void ConfigurarControles()
        {
            DPDatos.MaxControlesPorFila = 3;
            DPDatos.Items.Add("CODIGO", "Código Interno", TiposDeControl.Texto___, 0, false, null, typeof(string), null, "Datos Generales").Presentacion = TiposDePresentacion.Codigo;
            DPDatos.Items.Add("MUESTK", "Mueve Stock", TiposDeControl.Check____, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("UBICAC", "Ubicación", TiposDeControl.Buscador_, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("CODBAR", "Código Barras", TiposDeControl.Texto___, 0, true, null, typeof(string)).Grupo = "Datos Generales";
            DPDatos.Items.Add("ESCOMP", "Es Compuesto", TiposDeControl.Check____, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("MARCA", "Marca", TiposDeControl.Buscador_, 0, false, null, typeof(string)).Grupo = "Datos Generales";
            DPDatos.Items.Add("CODABR", "Código Abreviado", TiposDeControl.Texto___, 0, true, null, typeof(string)).Grupo = "Datos Generales";
            DPDatos.Items.Add("CONSER", "Con Nº de Serie", TiposDeControl.Check____, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("MODELO", "Modelo", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("RUBRO", "Rubro", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("CALCAN", "Calcula Cantidad", TiposDeControl.Check____, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("PERFIL", "Perfil", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("SUBRUB", "Sub-Rubro", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("MUELIS", "Oculta en Lista", TiposDeControl.Check____, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("UNIDAD", "Unid. Medida", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("TIPPRO", "Tipo Producto", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("PRESEN", "Presentacion", TiposDeControl.Buscador_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("CANTID", "Por", TiposDeControl.Numerico_, 0, false, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("DESCRI", "Descripción", TiposDeControl.Texto___, 0, false, null, typeof(string), null, "Datos Generales", false, 3, 0, "", true, "", null).Presentacion = TiposDePresentacion.Codigo;
            DPDatos.Items.Add("GTACOM", "Gta. Prov.", TiposDeControl.Numerico_, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("GTAVTA", "Gta. Clien.", TiposDeControl.Numerico_, 0, true, null, typeof(int)).Grupo = "Datos Generales";
            DPDatos.Items.Add("OBSERV", "Observaciones", TiposDeControl.Texto___, ushort.Parse("10240"), true, null, typeof(string)).Grupo = "Datos Generales";
            // Length limits for DPDatos fields come from the article table's columns.
            DPDatos.Items.ImportMaxFromColumns(StockHelper.Art.Columns);
            DPDatos.ReCrearControles();

            DPPrecios.MaxControlesPorFila = 3;
            DPPrecios.Items.Add("TIPMOV", "Tipo Contable", TiposDeControl.Buscador_, 0, true);
            DPPrecios.Items.Add("MONEDA", "Moneda", TiposDeControl.Buscador_, 0, true);
            DPPrecios.Items.Add("COSREP", "Costo Reposición", TiposDeControl.Numerico_, 0, true);
            DPPrecios.Items.Add("CHK_COSREP", "Fijar Costo", TiposDeControl.Check____, 0, true);
            DPPrecios.Items.Add("STRBON", "Bonificación", TiposDeControl.Texto___, 0, true);
            DPPrecios.Items.Add("BONIFI", "% Bonificación", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            // Spacer items all share the name ESP; the code never looks one up by name.
            DPPrecios.Items.Add("ESP", "", TiposDeControl.Espacio__, 0, true);
            DPPrecios.Items.Add("COSTO", "Costo Real", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            DPPrecios.Items.Add("STRUTI", "Utilidad", TiposDeControl.Texto___, 0, true);
            DPPrecios.Items.Add("PORUTI", "% Utilidad", TiposDeControl.Numerico_, 0, true).SoloLectura = true;
            DPPrecios.Items.Add("PRELIS", "Precio de Lista", TiposDeControl.Numerico_, 0, true);
            DPPrecios.Items.Add("CHK_PRELIS", "Fijar Precio de Lista", TiposDeControl.Check____, 0, true);
            DPPrecios.Items.Add("IVA", "Alicuota IVA", TiposDeControl.Combo__, 0, true);
            DPPrecios.Items.Add("TOT_IVA", "Valor IVA", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            DPPrecios.Items.Add("IMPINT", "% Imp.Interno", TiposDeControl.Numerico_, 0, true);
            DPPrecios.Items.Add("TOT_IMPINT", "Valor Imp.Interno", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            DPPrecios.Items.Add("ESP", "", TiposDeControl.Espacio__, 0, true);
            DPPrecios.Items.Add("TOTAL", "Total", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).Presentacion = TiposDePresentacion.Importe;
            DPPrecios.Items.Add("ESP", "", TiposDeControl.Espacio__, 0, true);
            DPPrecios.Items.Add("CHK_TOTAL", "Fijar Total", TiposDeControl.Check____, 0, true);
            DPPrecios.ReCrearControles();

            DPOtrosVal.MaxControlesPorFila = 3;
            DPOtrosVal.Items.Add("PERCEP", "Percepciones", TiposDeControl.Texto___, 0, true).Grupo = "Otros Valores";
            DPOtrosVal.Items.Add("MERMAS", "Merma %", TiposDeControl.Numerico_, 0, true).Grupo = "Otros Valores";
            DPOtrosVal.Items.Add("COMISI", "Comisión", TiposDeControl.Numerico_, 0, true).Grupo = "Otros Valores";
            DPOtrosVal.Items.Add("COS_PH", "Costo Promedio Histórico", TiposDeControl.Numerico_, 0, true).Grupo = "Otros Valores";
            DPOtrosVal.ReCrearControles();

            DGPrecios.Items.Clear();
            // NOMPRO is 25 wide with processes and 50 without, leaving room for DESPRO, which is
            // shown only when ConProcesos is set.
            DGPrecios.Items.Add("NOMPRO", "Proveedor", FuncionesComunes.NNInt32(FuncionesComunes.IIf(ConProcesos, 25, 50)), "PK:NUMPRO").TipoControl = TiposDeControl.Buscador_;
            DGPrecios.Items.Add("PRECIO", "Costo", 20, "0.0000");
            DGPrecios.Items.Add("STRDES", "Dto.", 10, "");
            DGPrecios.Items.Add("FECULT", "Ult.Com.", 20, "").SoloLectura = true;
            DGPrecios.Items.Add("DESPRO", "Proceso", 25, "").Oculto = !ConProcesos;
            DGPrecios.Items.Add("NUMPRO", "numpro", 0, "").Oculto = true;
            DGPrecios.Items.Add("PROCES", "proces", 0, "").Oculto = true;
            DGPrecios.Tipo = TiposDeGrillas.DataFlowPanel;

            DGStock.Items.Add("NUMDEP", "Nro.", 20, "");
            DGStock.Items.Add("NOMDEP", "Depósito", 40, "");
            DGStock.Items.Add("STKFIS", "Físico", 40, "");
            DGStock.Tipo = TiposDeGrillas.Simple____;

            DPStock.MaxControlesPorFila = 3;
            DPStock.Items.Add("NIVMIN", "Nivel Mínimo", TiposDeControl.Numerico_, 0, false, null, typeof(decimal));
            DPStock.Items.Add("NIVREP", "Nivel Reposición", TiposDeControl.Numerico_, 0, true, null, typeof(decimal));
            DPStock.Items.Add("NIVOPT", "Nivel Optimo", TiposDeControl.Numerico_, 0, true, null, typeof(decimal));
            DPStock.Items.Add("STOINI", "Stock Inicial", TiposDeControl.Numerico_, 0, true, null, typeof(decimal));
            DPStock.Items.Add("STKEGR", "Stock Comprometido", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            DPStock.Items.Add("STKFIS", "Stock Físico", TiposDeControl.Numerico_, 0, false, null, typeof(decimal)).SoloLectura = true;
            DPStock.Items.Add("STKREA", "Stock Disponible", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            DPStock.Items.Add("STKING", "Stock a Ingresar", TiposDeControl.Numerico_, 0, true, null, typeof(decimal)).SoloLectura = true;
            DPStock.Items.Add("PESO", "Peso", TiposDeControl.Numerico_, 0, true, null, typeof(decimal));
            DPStock.ReCrearControles();

            this.DPDatosAFIP.MaxControlesPorFila = 3;
            this.DPDatosAFIP.Items.Add("CODMTX", "Cód.1.wsmtxca", TiposDeControl.Texto___, 20, true, null, typeof(string)).Grupo = "Datos AFIP web services";
            this.DPDatosAFIP.Items.Add("CODAFI", "Cód.2.wslsp", TiposDeControl.Texto___, 10, true, null, typeof(string)).Grupo = "Datos AFIP web services";
            this.DPDatosAFIP.Items.Add("REMCAR", "Cód.3.wsremcarne", TiposDeControl.Texto___, 10, true, null, typeof(string)).Grupo = "Datos AFIP web services";
            this.DPDatosAFIP.Items.Add("e", "e", TiposDeControl.Espacio__, 0, true, null, typeof(decimal));
            this.DPDatosAFIP.ReCrearControles();

            // NUMLIS stays hidden but is read by DGListas_CambioCelda to validate the chosen list.
            DGListas.Items.Add("NUMLIS", "numlis", 0, "").Oculto = true;
            DGListas.Items.Add("LISPRE", "Lista", 15, "PK:NUMLIS").TipoControl = TiposDeControl.Buscador_;
            DGListas.Items.Add("CATEGO", "Categoria", 20, "").SoloLectura = true;
            DGListas.Items.Add("PRECIO", "Neto", 10, "0.0000");
            DGListas.Items.Add("PORCEN", "% Utilidad", 10, "", null);
            DGListas.Items.Add("PREIVA", "Total", 10, "0.0000", null);
            DGListas.Items.Add("COMISI", "Comisión", 10, "", null);
            DGListas.Items.Add("PREOLD", "", 0, "").Oculto = true;
            DGListas.Items.Add("MAXBON", "Max.Dto.", 10, "", null);
            DGListas.Items.Add("BONOLD", "", 0, "").Oculto = true;
            DGListas.Items.Add("FECVIG", "Vigencia", 10, "").TipoControl = TiposDeControl.Fecha___;
            DGListas.Items.Add("FECOLD", "", 0, "").Oculto = true;
            DGListas.Tipo = TiposDeGrillas.DataFlowPanel;

            DPComp.MaxControlesPorFila = 3;
            DPComp.Items.Add("TIPCOS", "Tipo de Costo", TiposDeControl.Combo__, 0, true);
            DPComp.Items.Add("SUMCOS", "Costo", TiposDeControl.Texto___, 0, true).SoloLectura = true;
            DPComp.Items.Add("LISCOM", "Lista de Precios", TiposDeControl.Combo__, 0, true);
            DPComp.Items.Add("TIPPRE", "Tipo de Precio", TiposDeControl.Combo__, 0, true);
            DPComp.Items.Add("SUMPRE", "Precio", TiposDeControl.Texto___, 0, true).SoloLectura = true;
            DPComp.ReCrearControles();

            // COSREP, PRELIS and CANTID of each component are what PasarDatosComposicion
            // multiplies and sums.
            DGComp.Items.Add("CODART", "Código", 12, "TEX:DESCRI").TipoControl = TiposDeControl.Buscador_;
            DGComp.Items.Add("DESCRI", "Descripción", TiposDeControl.Texto___, 0, true).SoloLectura = true;
            DGComp.Items.Add("COSREP", "Costo", 15, "0.0000").SoloLectura = true;
            DGComp.Items.Add("PRELIS", "Precio list.", 15, "0.0000").SoloLectura = true;
            var c = DGComp.Items.Add("CANTID", "Cantidad", TiposDeControl.Numerico_, 0, false, null, typeof(decimal));
            c.Habilitado = false;
            c.Formato = "0.0000";
            DGComp.Tipo = TiposDeGrillas.Simple____;

            DGListComp.Items.Add("NUMLIS", "numlis", 0, "").Oculto = true;
            DGListComp.Items.Add("LISPRE", "Lista", 15, "PK:NUMLIS").TipoControl = TiposDeControl.Buscador_;
            DGListComp.Items.Add("CATEGO", "Categoria", 20, "").SoloLectura = true;
            DGListComp.Items.Add("PRECIO", "Neto", 10, "");
            DGListComp.Items.Add("PREIVA", "Total", 10, "");
            DGListComp.Items.Add("PREOLD", "", 0, "").Oculto = true;
            DGListComp.Items.Add("BONOLD", "", 0, "").Oculto = true;
            DGListComp.Items.Add("FECVIG", "Vigencia", 10, "").TipoControl = TiposDeControl.Fecha___;
            DGListComp.Items.Add("FECOLD", "", 0, "").Oculto = true;
            DGListComp.Tipo = TiposDeGrillas.Simple____;

            this.DGAplicaciones.PH = EnvironmentHelper.Ent.PH;
            // NUMMOD is the hidden key behind the MODELO lookup column.
            this.DGAplicaciones.Items.Add("NUMMOD", "nummod", 0, "").Oculto = true;
            this.DGAplicaciones.Items.Add("MODELO", "Modelo", 30, "PK:NUMMOD").TipoControl = TiposDeControl.Buscador_;
            this.DGAplicaciones.Items.Add("MARCA", "Marca", 30, "").SoloLectura = true;
            this.DGAplicaciones.Items.Add("ORDEN", "Orden", TiposDeControl.Texto___, 0, true);
            this.DGAplicaciones.Tipo = TiposDeGrillas.DataFlowPanel;

            this.dtFamilias = StockHelper.ConsultarFamilias();

            // One tab per family type: the tab's Name is the type NUMERO and its grid is always
            // named "grillaFamilia". CargarDatos and CombinarFamiliasXArt find each grid by that
            // name, and CargarDatos matches tabs by parsing Name.
            this.tabFamilias.TabPages.Clear();
            foreach (DataRow dr in this.dtFamilias.Rows)
            {
                string tit = dr["NOMBRE"].ToString();
                string tipo = dr["NUMERO"].ToString();

                TabPage tp = new TabPage(tit) { Name = tipo };
                DataGrid dg = new DataGrid()
                {
                    TabIndex = 0,
                    Text = tipo,
                    OcultarColumnas = false,
                    CalculaTotales = false,
                    Dock = DockStyle.Fill,
                    ModoPresentacion = false,
                    MostrarBuscador = true,
                    MostrarBuscadorAutomaticamente = true,
                    MostrarBuscadorEditable = false,
                    Name = "grillaFamilia",
                    Size = new System.Drawing.Size(678, 302)
                };

                // Reassigned on every pass, so each tab grid starts bound to its own separate
                // table.
                this.dtFamiliasXArt = StockHelper.ConsultarFamiliasXArticulo("");
                dg.PH = EnvironmentHelper.Ent.PH;
                dg.Items.Add("TIPO", "Tipo", 0, "").Oculto = true;
                dg.Items.Add("ORIGEN", "origen", 0, "").Oculto = true;
                dg.Items.Add("DESTINO", "Código", 20, "TEX:DESCRI").TipoControl = TiposDeControl.Buscador_;
                dg.Items.Add("DESCRI", "Descripción", 70, "").SoloLectura = true;
                dg.Items.Add("ORDEN", "Orden", 10, "");
                dg.DSource = this.dtFamiliasXArt;
                dg.Tipo = TiposDeGrillas.DataFlowPanel;
                dg.NecesitoBuscadorHelper += GrillaFamilia_NecesitoBuscadorHelper;
                dg.CambioCelda += GrillaFamilia_CambioCelda;
                dg.FilaBorrada += GrillaFamilia_BorrandoFila;

                tp.Controls.Add(dg);
                this.tabFamilias.TabPages.Add(tp);
            }
            // DPAtr has no items yet; CargarDatos adds them once the article's rubro and product
            // type are known.
            this.DPAtr.PH = EnvironmentHelper.Ent.PH;
            this.DPAtr.MaxControlesPorFila = 3;
            this.DPAtr.AutoScroll = true;
        }

        void InicializarForm()
        {
            try
            {
                // The composition tab starts disabled, since EsComp is false until ESCOMP is
                // checked.
                pagComposicion.Enabled = EsComp;
                this.Rubro = new RUBROS_ART(EnvironmentHelper.Ent);
                this.SubRub = new SUBRUBROS_ART(EnvironmentHelper.Ent);
                this.Marcas = new MARCA(EnvironmentHelper.Ent);
                this.Modelo = new MODELO(EnvironmentHelper.Ent);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        /// <summary>
        /// Se inicializan las grillas de precios, stock y composición.
        /// </summary>
        void InicializarGrillas()
        {
            dtPro = StockHelper.ConsultarCostosProveedor("");
            dtStkPorDep = StockHelper.ConsultarStockPorDeposito("");
            dtLis = StockHelper.ConsultarPreciosPorLista("");
            dtComp = StockHelper.ConsultarComposicion("", 0);
            dtLisComp = StockHelper.ConsultarPreciosPorLista("");
            CalcularPrecios();

            DGPrecios.DSource = dtPro;
            DGPrecios.SetearGrilla();
            DGStock.DSource = dtStkPorDep;
            DGStock.SetearGrilla();
            DGListas.DSource = dtLis;
            DGListas.SetearGrilla();
            DGComp.DSource = dtComp;
            DGComp.SetearGrilla();
            DGListComp.DSource = dtLisComp;
            DGListComp.SetearGrilla();
        }

        /// <summary>
        /// Puts the stored foreign keys back into the lookups and runs the Enter logic for each.
        /// MARCA goes before MODELO and RUBRO before SUBRUB because the parent's Enter logic
        /// rebuilds the child's lookup and empties it; the child's key must be set afterwards.
        /// </summary>
        void CargarForaneasDP()
        {
            DPDatos.Items["MARCA"].SetValue(DatosArticulo["NUMMAR"]);
            DPDatos_BuscadorPresionaEnter(DPDatos.Items["MARCA"]);

            DPDatos.Items["MODELO"].SetValue(DatosArticulo["MODELO"]);
            DPDatos_BuscadorPresionaEnter(DPDatos.Items["MODELO"]);

            DPDatos.Items["RUBRO"].SetValue(DatosArticulo["NUMRUB"]);
            DPDatos_BuscadorPresionaEnter(DPDatos.Items["RUBRO"]);

            DPDatos.Items["SUBRUB"].SetValue(DatosArticulo["SUBRUB"]);
            DPDatos_BuscadorPresionaEnter(DPDatos.Items["SUBRUB"]);
        }

        /// <summary>
        /// Builds a new Art row from the panels, or, in state "E", reloads the stored article. In
        /// state "M" it compares each column with DatosArticulo to set OldCod and to build old and
        /// new text for every changed column.
        /// </summary>
        void PasarDatos()
        {
            DataRow dr = this.StockHelper.Art.NewRow();
            DataRow datosArt = DatosArticulo;
            if (Estado != "E")
            {
                foreach (var d in this.DPDatos.Items)
                {
                    // DPDatos skips null values, leaving those columns at the new row's defaults;
                    // DPPrecios and DPStock copy every matching value.
                    if (this.StockHelper.Art.Columns.Contains(d.Nombre) && d.GetValue() != null)
                        dr[d.Nombre] = d.GetValue();
                }
                foreach (var d in this.DPPrecios.Items)
                {
                    if (this.StockHelper.Art.Columns.Contains(d.Nombre))
                        dr[d.Nombre] = d.GetValue();
                }
                foreach (var d in this.DPStock.Items)
                {
                    if (this.StockHelper.Art.Columns.Contains(d.Nombre))
                        dr[d.Nombre] = d.GetValue();
                }
                this.StockHelper.Art.SetProperty(dr);
            }
            else
            {
                // In state "E", Validar reloads the article and its first stored row is used as
                // is.
                this.StockHelper.Art.Validar();
                dr = this.StockHelper.Art.dt.Rows[0];
            }

            string val_DP = "";
            string val_BD = "";

            if ((this.Estado == "M") && (datosArt != null))
            {
                foreach (DataColumn col in Columns)
                {
                    if (this.StockHelper.Art.Columns.Contains(col.ColumnName))
                    {
                        // OldCod is set only when the code was edited, so GrabarArticulo can tell
                        // a renamed article from an unchanged one.
                        if (col.ColumnName.ToUpper() == "CODIGO")
                        {
                            if (FuncionesComunes.NNString(datosArt[col.ColumnName]) != FuncionesComunes.NNString(dr[col.ColumnName])) OldCod = FuncionesComunes.NNString(datosArt[col.ColumnName]);
                            else
                                OldCod = "";
                        }
                        // FECMOD is never reported as a change.
                        if (col.ColumnName.ToUpper() != "FECMOD" && CambioValor(FuncionesComunes.NNString(datosArt[col.ColumnName]), FuncionesComunes.NNString(dr[col.ColumnName])))
                        {
                            val_DP = val_DP + col.ColumnName + " = " + FuncionesComunes.NNString(datosArt[col.ColumnName]) + Environment.NewLine;
                            if (this.Estado == "M") val_BD = val_BD + col.ColumnName + " = " + FuncionesComunes.NNString(dr[col.ColumnName]) + Environment.NewLine;
                        }
                    }
                }
            }
            else
            {
                // Outside state "M", every article column is listed with its new value.
                foreach (DataColumn col in this.StockHelper.Art.Columns)
                {
                    {
                        val_BD = val_BD + col.ColumnName + " = " + FuncionesComunes.NNString(dr[col.ColumnName]) + Environment.NewLine;
                    }
                }
            }
        }

        /// <summary>
        /// Reads the price inputs and the three Fijar flags from DPPrecios and lets
        /// StockHelper.CalcularPrecios update them by reference. The results are written back to
        /// the panel. IVA is passed by value and written back unchanged, and IMPINT is not written
        /// back.
        /// </summary>
        void CalcularPrecios()
        {
            var costoReposicion = DPPrecios.Items["COSREP"].ValDecimal;
            var bonificacion = FuncionesComunes.NNString(DPPrecios.Items["STRBON"].Valor);
            var utilidad = DPPrecios.Items["STRUTI"].ValString;
            var iva = DPPrecios.Items["IVA"].ValDecimal;
            decimal porcbon = 0;
            decimal utilidadporc = 0;
            decimal utilidadmarc = 0;
            decimal markuppor = 0;
            decimal prelis = DPPrecios.Items["PRELIS"].ValDecimal;
            decimal totiva = DPPrecios.Items["TOT_IVA"].ValDecimal;
            decimal porc_impint = DPPrecios.Items["IMPINT"].ValDecimal;
            decimal valor_impint = DPPrecios.Items["TOT_IMPINT"].ValDecimal;
            decimal total = DPPrecios.Items["TOTAL"].ValDecimal;
            decimal costo = 0;

            var fijarPrecioLista = DPPrecios.Items["CHK_PRELIS"].ValBoolean;
            var fijarCosto = DPPrecios.Items["CHK_COSREP"].ValBoolean;
            var fijarTotal = DPPrecios.Items["CHK_TOTAL"].ValBoolean;

            StockHelper.CalcularPrecios(
                ref costoReposicion,
                ref bonificacion,
                ref utilidad,
                iva,
                ref porcbon,
                ref utilidadmarc,
                ref utilidadporc,
                ref markuppor,
                ref prelis,
                ref totiva,
                ref porc_impint,
                ref valor_impint,
                ref total,
                ref costo,
                fijarCosto,
                fijarPrecioLista,
                fijarTotal);

            DPPrecios.Items["COSREP"].Valor = costoReposicion;
            DPPrecios.Items["STRBON"].Valor = bonificacion;
            DPPrecios.Items["BONIFI"].Valor = porcbon;
            DPPrecios.Items["COSTO"].Valor = costo;
            DPPrecios.Items["STRUTI"].Valor = utilidad;
            DPPrecios.Items["PORUTI"].Valor = utilidadporc;
            DPPrecios.Items["PRELIS"].Valor = prelis;
            DPPrecios.Items["IVA"].Valor = iva;
            DPPrecios.Items["TOT_IVA"].Valor = totiva;
            DPPrecios.Items["TOT_IMPINT"].Valor = valor_impint;
            DPPrecios.Items["TOTAL"].Valor = total;
        }

        #region Composición

        /// <summary>
        /// Sets the composition panel from the article's TIPCOM. The tens part picks the price type
        /// (10 or 20) and the units part picks the cost type (1 or 2); for example, 21 means cost
        /// 1, price 20. Other non-zero codes leave both types unchanged but still recompute the
        /// sums.
        /// </summary>
        private void CargarComposicion(DataRow filaArt)
        {
            if (filaArt != null && this.EsComp == true)
            {
                short tipCom = FuncionesComunes.NNInt16(filaArt["TIPCOM"]);

                // Price lists are shown for the first component only.
                if (dtComp.Rows.Count > 0)
                    CargarListPreComposicion(FuncionesComunes.NNString(dtComp.Rows[0]["CODART"]));

                if (tipCom != 0)
                {
                    switch (tipCom)
                    {
                        case 11:

                            this.DPComp.Items["TIPCOS"].Valor = 1;
                            this.DPComp.Items["TIPPRE"].Valor = 10;
                            break;

                        case 12:

                            this.DPComp.Items["TIPCOS"].Valor = 2;
                            this.DPComp.Items["TIPPRE"].Valor = 10;
                            break;

                        case 21:

                            this.DPComp.Items["TIPCOS"].Valor = 1;
                            this.DPComp.Items["TIPPRE"].Valor = 20;
                            break;

                        case 22:

                            this.DPComp.Items["TIPCOS"].Valor = 2;
                            this.DPComp.Items["TIPPRE"].Valor = 20;
                            break;
                    }
                    PasarDatosComposicion();
                }
                else
                {
                    // Code 0 falls back to cost 1 and price 10, copying COSREP and PRELIS
                    // directly.
                    this.DPComp.Items["TIPCOS"].Valor = 1;
                    this.DPComp.Items["TIPPRE"].Valor = 10;
                    this.DPComp.Items["SUMCOS"].Valor = this.DPPrecios.Items["COSREP"].Valor;
                    this.DPComp.Items["SUMPRE"].Valor = this.DPPrecios.Items["PRELIS"].Valor;
                }
            }
            else
            {
                // Not composite, or no row: both types are reset and both sums are zero.
                this.DPComp.Items["TIPCOS"].Valor = 1;
                this.DPComp.Items["TIPPRE"].Valor = 10;
                this.DPComp.Items["SUMCOS"].Valor = 0;
                this.DPComp.Items["SUMPRE"].Valor = 0;
            }
        }

        /// <summary>
        /// Fills SUMCOS and SUMPRE and updates TipCom. Type 1 or 10 takes the article's own COSREP
        /// or PRELIS, and type 2 or 20 sums value times CANTID over the component rows that are not
        /// deleted. Example: components costing 10 × 2 and 5 × 3 give SUMCOS 35.
        /// </summary>
        private void PasarDatosComposicion()
        {
            decimal coss = 0;
            decimal prec = 0;
            try
            {
                if (EsComp == false)
                {
                    DPComp.Items["SUMCOS"].Valor = 0;
                    DPComp.Items["SUMPRE"].Valor = 0;
                    return;
                }

                if (this.DPComp.Items["TIPCOS"].ValInt16 == 2 || this.DPComp.Items["TIPPRE"].ValInt16 == 20)
                    foreach (DataRow dr in DGComp.GetDataTable().Rows)
                    {
                        if (dr.RowState != DataRowState.Deleted)
                        {
                            if (this.DPComp.Items["TIPCOS"].ValInt16 == 2)
                                coss += FuncionesComunes.NNDecimal(dr["COSREP"]) * FuncionesComunes.NNDecimal(dr["CANTID"]);
                            if (this.DPComp.Items["TIPPRE"].ValInt16 == 20)
                                prec += FuncionesComunes.NNDecimal(dr["PRELIS"]) * FuncionesComunes.NNDecimal(dr["CANTID"]);
                        }
                    }

                if (this.DPComp.Items["TIPCOS"].ValInt16 == 1)
                    coss = this.DPPrecios.Items["COSREP"].ValDecimal;
                if (this.DPComp.Items["TIPPRE"].ValInt16 == 10)
                    prec = this.DPPrecios.Items["PRELIS"].ValDecimal;
                this.DPComp.Items["SUMCOS"].Valor = coss;
                this.DPComp.Items["SUMPRE"].Valor = prec;

                // Example: TIPCOS 1 and TIPPRE 20 give TipCom 21, which CargarComposicion decodes
                // back to the same pair.
                this.TipCom = (short)(this.DPComp.Items["TIPCOS"].ValInt16
                    + this.DPComp.Items["TIPPRE"].ValInt16);

            }
            catch (Exception exc)
            {
                MessageBox.Show(exc.Message);
            }
        }

        /// <summary>
        /// Sets every cell of the row, COSREP and PRELIS included, to null.
        /// </summary>
        private void LimpiarFilaComposicion(DataGridViewRow row)
        {
            foreach (DataGridViewCell cell in row.Cells)
                cell.Value = null;
            row.Cells["COSREP"].Value = null;
            row.Cells["PRELIS"].Value = null;
        }

        private void CargarListPreComposicion(string codArt)
        {
            // Runs only when DGComp has rows and the code is not empty; otherwise DGListComp keeps
            // its previous source.
            if ((DGComp.GetDataTable() != null) && (DGComp.GetDataTable().Rows.Count > 0) && (!string.IsNullOrEmpty(codArt)))
            {
                DGListComp.DSource = StockHelper.ConsultarPreciosPorLista(codArt);
                DGListComp.SetearGrilla();
            }
        }

        #endregion
        /// <summary>
        /// Returns true only for a real change. "True" and "1", "False" and "0", and "" and "0"
        /// count as equal, and trailing or leading spaces are ignored. So "ABC " versus "ABC" is no
        /// change, but "" versus "False" is a change.
        /// </summary>
        private bool CambioValor(string s1, string s2)
        {
            if (((s1 == "True") && (s2 == "1")) || ((s1 == "1") && (s2 == "True"))) return false;
            if (((s1 == "False") && (s2 == "0")) || ((s1 == "0") && (s2 == "False"))) return false;
            if (((s1 == "") && (s2 == "0")) || ((s1 == "0") && (s2 == ""))) return false;
            if (s1.Trim() != s2.Trim()) return true;
            else return false;
        }

        /// <summary>
        /// Merges the table behind each tab's family grid into one new table; grids without a
        /// DataTable source are skipped. With no tabs, the result is an empty table.
        /// </summary>
        void CombinarFamiliasXArt()
        {
            DataTable nuevo = new DataTable();
            foreach (TabPage tp in this.tabFamilias.TabPages)
            {
                DataGridView dg = tp.Controls["grillaFamilia"] as DataGridView;
                if (dg != null)
                {
                    DataTable fromDv = dg.DataSource as DataTable;
                    if (fromDv != null)
                        nuevo.Merge(fromDv);
                }
            }
            dtFamiliasXArtCombinadas = nuevo;
        }
        /// <summary>
        /// Builds one row per named DPAtr item with the article code, the attribute number (the
        /// item name set in CargarDatos), the value as text, and the selected value for combos or 0
        /// otherwise. Columns are filled by position, so the column order of dtAtributosXArticulo
        /// matters. When that table is null, dtAtributosCombinados keeps its previous content.
        /// </summary>
        void CombinarAtributosArt()
        {
            if (dtAtributosXArticulo != null)
            {
                DataTable nuevo = dtAtributosXArticulo.Clone();
                foreach (DataItem item in this.DPAtr.Items)
                {
                    if (!string.IsNullOrEmpty(item.Nombre))
                    {
                        // The row is built inside Invoke on the item's control, where the combo's
                        // SelectedValue is read.
                        item.Control.Invoke(new System.Action(() =>
                            {
                                DataRow dr = nuevo.NewRow();

                                string codigoArt = StockHelper.Art.CODIGO_;
                                string nombreAtributo = item.Nombre;
                                string descripcion = Convert.ToString(item.Valor);
                                int tipo = item.TipoControl == TiposDeControl.Combo__ ? System.Convert.ToInt32(((Wisej.Web.ComboBox)item.Control).SelectedValue) : 0;

                                dr[0] = codigoArt;
                                dr[1] = nombreAtributo;
                                dr[2] = descripcion;
                                dr[3] = tipo;
                                nuevo.Rows.Add(dr);
                            }));
                    }
                }
                dtAtributosCombinados = nuevo;
            }
        }
    }
}
