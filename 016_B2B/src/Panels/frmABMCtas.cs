/*
 * Builds an account maintenance panel: a filter panel, a results grid, a data entry panel for one
 * account, and a button bar. All of these are built on Load from public settings that the caller
 * fills in first. When the panel loads, ConfigurarControles builds the filters, grid columns,
 * buttons and data fields. It hides buttons whose use cases cannot be validated and fields whose
 * settings are empty or switched off. Then one filter pass runs. Consultar turns the current
 * filters into the dtCuentas table. PasarDatos copies the edited fields into the account entity
 * and writes a before/after audit text into Log, keyed on Crud1.Estado. ValidarDatos asks AFIP
 * about the account's CUIT and stores the answer in CtaAFIP and ErrAFIP, and CompararDatosAFIP
 * lays out a dialog for showing that answer.
 */
using BaseControls;
using BE_Cuentas;
using SylaVel;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Data;
using Wisej.Web;
using static B2B.Program;
using System.Drawing;
using BE_Comprobantes;

namespace B2B.Panels
{
    public class frmABMCtas : BasePanel
    {
        #region " Variables "
        /// <summary>
        /// Result of the last Consultar call; it is replaced on each query, not merged.
        /// </summary>
        public DataTable dtCuentas = new();
        /// <summary>
        /// When FiltraNroInt is above zero, ConfigurarControles presets the NUMINT filter to it.
        /// When FijoCategoria is non-zero, the category filter is built with a false flag and the
        /// category grid column is left out.
        /// </summary>
        public int FiltraNroInt, FijoCategoria;
        /// <summary>
        /// A Tipo of 0 builds the type filter with a true flag and adds the type column to the
        /// grid; any other value drops the column and widens the name column instead.
        /// </summary>
        public byte Tipo;
        /// <summary>
        /// Read by ConfigurarControles on Load. ConRelaciones adds the validation and relations
        /// buttons. The other three hide the plan-of-accounts, seller and permission fields when
        /// false.
        /// </summary>
        public bool ConRelaciones, ConPlanCuentas, ConVendedor, ConPermisos;
        /// <summary>
        /// Use case codes read from Sis; an empty code means the matching button is not added.
        /// </summary>
        public string ucDomicilios, ucPadron;
        /// <summary>
        /// Each string is passed by ref to ExtractTexto, which gives the field label (falling back
        /// to a default such as "Numero 1"). An empty value later hides the field, or for
        /// Asiste1/Asiste2 keeps it from being added at all.
        /// </summary>
        public string Numer1, Numer2, Boole1, Boole2, Texto1, Texto2, Asiste1, Asiste1_Label, Asiste1_Object, Asiste1_Campo, Asiste2;
        /// <summary>
        /// Set only by the Shown handler.
        /// </summary>
        private bool EstaCargado = false;
        /// <summary>
        /// Filled by ValidarDatos with the error text the AFIP check returns; reset to empty at the
        /// start of each check.
        /// </summary>
        public string ErrAFIP;
        /// <summary>
        /// Audit record that PasarDatos fills with the user, the account keys, the use case and the
        /// change text.
        /// </summary>
        private LOGS Log = new(EnvironmentHelper.Ent);
        /// <summary>
        /// Account data returned by the last AFIP inscription check.
        /// </summary>
        private CUENTAS CtaAFIP;

        /// <summary>
        /// Crud1.Estado drives PasarDatos: "A" for add, "M" for modify, "E" for delete.
        /// </summary>
        private CRUD Crud1 = new();
        public SylaVel.Sistema Sis = new(EnvironmentHelper.Ent);
        public BE_Cuentas.BECuentas CtasHelper = new(EnvironmentHelper.Ent);
        /// <summary>
        /// Copy of FP.Filtros taken on each Consultar, so it holds the filters of the last query.
        /// </summary>
        Dictionary<string, Object> Filtros = new();
        private Dialog Dialogos1 = new();
        /// <summary>
        /// Use case codes built from UseCase in ConfigurarControles and used both to hide buttons
        /// and to tag log entries.
        /// </summary>
        public string ucALTA, ucMODI, ucELIM, ucIMPR;

        #endregion

        #region " Controles "
        private System.ComponentModel.IContainer components;
        private BaseControls.DataGrid DGCtas;
        private Wisej.Web.PictureBox pictureBox1;
        private BaseControls.DataFlowPanel dataFlowPanel2;
        private BaseControls.DataGrid DG;
        private Wisej.Web.PictureBox pictureBox2;
        private BaseControls.DataFlowPanel FP;
        private BaseControls.DataFlowPanel DPDatos;
        private BaseControls.DataFlowPanel BTN;
        private Wisej.Web.FlowLayoutPanel flowLayoutPanel1;
        private Wisej.Web.DataGridViewTextBoxColumn Column0;
        private Wisej.Web.DataGridViewTextBoxColumn Column1;
        #endregion

        #region " Inicio "
        /// <summary>
        /// ConfigurarControles runs on Load, after the base panel has applied Parametros. It reads
        /// UseCase, Tipo, FijoCategoria, FiltraNroInt, the Con* flags and the Numer/Boole/Texto/Asiste
        /// settings that the caller set after creating the panel.
        /// </summary>
        public frmABMCtas()
        {
            // Creates the designer controls; the filter, grid and data items are added later, on
            // Load.
            InitializeComponent();
            Load += (s, e) =>
            {
                ConfigurarControles();
                // Filters once on Load with whatever filter values ConfigurarControles left,
                // including the preset account number when FiltraNroInt is set.
                FP.Filtrar();
            };
        }
        /// <summary>
        /// Empty; panel setup happens in the Load handler, not here.
        /// </summary>
        public void Iniciar()
        {            
        }
        private void FrmCtas_Shown(object sender, EventArgs e)
        {
            // Marks that the panel has been shown at least once.
            EstaCargado = true;
        }
        private void ConfigurarControles()
        {
            // The filter items are declared first and only become controls when ReCrearControles
            // runs below. The fifth argument of each Add is a flag that the TIPO and CATEGO
            // filters tie to the Tipo and FijoCategoria settings.
            FP.Items.Add("NUMINT", "Numero", TiposDeControl.TC_Decimales, 0, true, null, typeof(int));
            FP.Items.Add("NOMBRE", "Nombre", TiposDeControl.TC_Texto, 0, true, null, typeof(string));
            FP.Items.Add("TIPO", "Tipo", TiposDeControl.TC_Combo_Basico, 0, Tipo == 0, null, typeof(string));
            FP.Items.Add("ZONA", "Zona", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string));
            FP.Items.Add("LOCALI", "Localidad", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string));
            FP.Items.Add("ACTIVI", "Actividad", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string));
            FP.Items.Add("CATEGO", "Categoria", TiposDeControl.TC_Combo_Basico, 0, FijoCategoria == 0, null, typeof(string));
            FP.Items.Add("REGIVA", "Reg. IVA.", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string));
            // CANREG takes a false flag, unlike the other filters except TIPO and CATEGO when
            // their settings turn them off.
            FP.Items.Add("CANREG", "Registros", TiposDeControl.TC_Decimales, 0, false, null, typeof(int));
            FP.ReCrearControles();
            // The preset number is set and marked only after the controls exist, so the Load
            // handler's first Filtrar call sees it.
            if (FiltraNroInt > 0)
            {
                FP.Items.FirstOrDefault(x => x.Nombre == "NUMINT").Valor = FiltraNroInt;
                FP.MarcarItem(FP.Items.FirstOrDefault(x => x.Nombre == "NUMINT"), true);
            }

            // Grid widths add up the same either way: with Tipo 0 the type column (10) plus a
            // narrower name (15) equals the single name column of 25.
            DG.Items.Add("NUMINT", "Nro.Interno", 8);
            if (Tipo == 0)
            {
                DG.Items.Add("NOM_TIPO", "Tipo", 10);
                DG.Items.Add("NOMBRE", "Nombre", 15);
            }
            else
                DG.Items.Add("NOMBRE", "Nombre", 25);
            DG.Items.Add("NOM_ZONA", "Zona",14);
            DG.Items.Add("NOM_LOCALI", "Localidad",15);
            DG.Items.Add("NOM_ACTIVI", "Actividad", 14);
            // The category column is shown only when no fixed category is set, since a fixed one
            // would repeat on every row.
            if (FijoCategoria == 0)
                DG.Items.Add("NOM_CATEGO", "Categoria", 14);
            DG.Items.Add("NOM_REGIVA", "Reg. IVA.", 10);
            // The results grid is display only; edits go through DPDatos.
            DG.Tipo = TiposDeGrillas.DG_SoloVisualizar;

            // Cleared first so the button bar holds only the buttons added here.
            BTN.Controls.Clear();
            ButtomAceptar btnAceptar = new();
            ButtomCancelar btnCancelar = new();
            ButtomModificar btnModificar = new();
            ButtomEliminar btnEliminar = new();
            ButtomImprimir btnImprimir = new();
            ButtomModel btnAgregar = new() { Name = "btnAgregar", Text = "Agregar" };
            BTN.Controls.Add(btnAceptar);
            BTN.Controls.Add(btnCancelar);
            BTN.Controls.Add(btnEliminar);
            BTN.Controls.Add(btnImprimir);
            BTN.Controls.Add(btnModificar);
            BTN.Controls.Add(btnAgregar);
            // The two extra buttons exist only with ConRelaciones; nothing below looks them up, so
            // their absence is harmless here.
            if (ConRelaciones)
            {
                ButtomModel btnValidarInscripcion = new() { Name = "btnValidar", Text = "Validar Insc." };
                ButtomModel btnRelaciones = new() { Name = "btnRelaciones", Text = "Relaciones" };
                BTN.Controls.Add(btnValidarInscripcion);
                BTN.Controls.Add(btnRelaciones);
            }

            // The empty default lets an unset use case count as "no button".
            ucDomicilios = Sis.GetUseCase("FRMABMOBJ", "DOMICILIOS", "");
            if (ucDomicilios != "")
            {
                ButtomModel bt3 = new() { Name = "btnDomicilios", Text = "Domicilios" };
                BTN.Controls.Add(bt3);
            }
            ucPadron = Sis.GetUseCase("FRMABMOBJ", "ALICUOTASPER", "");
            if (ucPadron != "")
            {
                ButtomModel bt4 = new() { Name = "btnPadron", Text = "Padrón IIBB" };
                BTN.Controls.Add(bt4);
            }

            string NoEncontrado = "";
            // Each code is the prefix ALTA, MODI, ELIM or IMPR followed by up to six characters
            // that Mid takes from UseCase starting at position 4, trimmed. One panel use case thus
            // maps to four action codes that share the same tail.
            ucALTA = Comunes.FuncionesComunes.Trim("ALTA" + Comunes.FuncionesComunes.Mid(UseCase, 4, 6));
            ucMODI = Comunes.FuncionesComunes.Trim("MODI" + Comunes.FuncionesComunes.Mid(UseCase, 4, 6));
            ucELIM = Comunes.FuncionesComunes.Trim("ELIM" + Comunes.FuncionesComunes.Mid(UseCase, 4, 6));
            ucIMPR = Comunes.FuncionesComunes.Trim("IMPR" + Comunes.FuncionesComunes.Mid(UseCase, 4, 6));
            // One USECASE object is reused for the four checks by changing CODIGO_ before each
            // Validar call. Each failed check both hides its button and records the code in
            // NoEncontrado.
            USECASE usecase = new(EnvironmentHelper.Ent) { CODIGO_ = ucALTA };
            if (!usecase.Validar())
            {
                NoEncontrado = NoEncontrado + ucALTA + ",";
                // These lookups rely on the button classes giving themselves these names; if none
                // matches, FirstOrDefault returns null and setting Visible throws.
                BTN.Controls.FirstOrDefault(x => x.Name == "btnAgregar").Visible = false;
            }
            usecase.CODIGO_ = ucMODI;
            if (!usecase.Validar())
            {
                NoEncontrado = NoEncontrado + ucMODI + ",";
                BTN.Controls.FirstOrDefault(x => x.Name == "btnModificar").Visible = false;
            }
            usecase.CODIGO_ = ucELIM;
            if (!usecase.Validar())
            {
                NoEncontrado = NoEncontrado + ucELIM + ",";
                BTN.Controls.FirstOrDefault(x => x.Name == "btnEliminar").Visible = false;
            }
            usecase.CODIGO_ = ucIMPR;
            if (!usecase.Validar())
            {
                NoEncontrado = NoEncontrado + ucIMPR + ",";
                BTN.Controls.FirstOrDefault(x => x.Name == "btnImprimir").Visible = false;
            }
            // Each missing code was appended with a trailing comma, so the last character is cut
            // off. For example, "ALTAX,IMPRX," is shown as "ALTAX,IMPRX".
            if (NoEncontrado != "")
            {
                NoEncontrado = NoEncontrado.Substring(0, Comunes.FuncionesComunes.Len(NoEncontrado) - 1);
                MessageBox.Show("No se encuentran los siguientes casos de uso: \r\n" + NoEncontrado + "\r\nPor favor agreguelos para poder utilizarlos.", "Atencion!", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }

            // Set before any item is added, so the search links of the data fields are set up by
            // hand rather than automatically.
            DPDatos.conEnlaceManualDeBuscadores = true;
            // The internal number is read-only in the form; it only shows the key of the loaded
            // account.
            DPDatos.Items.Add("NUMINT", "Num. Int.", TiposDeControl.TC_Decimales, 0, true, null, typeof(int), null, "Principal").SoloLectura = true;
            DPDatos.Items.Add("NOMBRE", "Razon Social", TiposDeControl.TC_Texto, 0, false, null, typeof(string), null, "Principal", false, EnterFlowBreak.FilaCompleta).Presentacion = TiposDePresentacion.Mediano;
            DPDatos.Items.Add("TIPO", "Tipo", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("NUMERO", "Numero", TiposDeControl.TC_Decimales, 0, false, null, typeof(int), null, "Principal");
            DPDatos.Items.Add("DENOMI", "Nom. Fantasia", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal", false, EnterFlowBreak.FilaCompleta);
            DPDatos.Items.Add("CATEGO", "Categoria", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("ACTIVI", "Actividad", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("DOMICI", "Domicilio", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal", false, EnterFlowBreak.FilaCompleta);
            DPDatos.Items.Add("BARRIO", "Barrio", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("ZONA", "Zona", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("LOCALI", "Localidad", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("CODPOS", "Cod. Postal", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("PROV", "Provincia", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal").SoloLectura = true;
            DPDatos.Items.Add("TELEFO", "Telefono", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("FAX", "Tel. Trabajo", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("MOVIL", "Móvil", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("REPRES", "Representante", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("WWW", "Web", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("MAIL", "Mails", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal", false, EnterFlowBreak.FilaCompleta);
            DPDatos.Items.Add("RESPON", "Responsable", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("REGIVA", "Reg. IVA", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("IDENTI", "Identificador", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(int), null, "Principal");
            DPDatos.Items.Add("CUIT", "Nº", TiposDeControl.TC_CUIT, 0, true, null, typeof(int), null, "Principal");
            DPDatos.Items.Add("INGBRU", "Nº IIBB", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("REGIBR", "Reg. IIBB", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("ALIIBR", "Alicuo. IIBB", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            // The debtor setting switches the tax fields. Debtors get CONGAN hidden, REGGAN
            // labelled as a municipal regime, and NOPERC shown; other accounts get the reverse.
            DPDatos.Items.Add("CONGAN", "Ganancias", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal").Oculto = CtasHelper.EsDeudor;
            if (CtasHelper.EsDeudor)
                DPDatos.Items.Add("REGGAN", "Reg.Muncipial.", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            else
                DPDatos.Items.Add("REGGAN", "Reg. Gan.", TiposDeControl.TC_Combo_Basico, 0, false, null, typeof(string), null, "Principal");
            DPDatos.Items.Add("NOPERC", "No Percibir.", TiposDeControl.TC_Check, 0, true, null, typeof(int), null, "Principal").Oculto = !CtasHelper.EsDeudor;

            // Items from here on go to the "Otros Datos" section; the ones above belong to
            // "Principal".
            DPDatos.Items.Add("NROPRO", "Otro Numero", TiposDeControl.TC_Decimales, 0, true, null, typeof(int), null, "Otros Datos");
            DPDatos.Items.Add("FECALT", "Fecha Alta", TiposDeControl.TC_DateBox, 0, true, null, typeof(string), null, "Otros Datos");
            DPDatos.Items.Add("FECNAC", "Fecha Nacimiento", TiposDeControl.TC_DateBox, 0, true, null, typeof(string), null, "Otros Datos");
            DPDatos.Items.Add("EDAD", "Edad", TiposDeControl.TC_Texto, 0, true, null, typeof(int), null, "Otros Datos").SoloLectura = true;
            DPDatos.Items.Add("TRANSP", "Transporte", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Otros Datos");
            DPDatos.Items.Add("BANCO", "Banco", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Otros Datos");
            DPDatos.Items.Add("CBU", "CBU", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Otros Datos");
            DPDatos.Items.Add("CUENTA", "Cuenta", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string), null, "Otros Datos");
            // Whenever a field is hidden by a setting, a 130-wide separator is added right after
            // it, so the fields that follow keep a filler in that position. The debtor branch
            // below does the same with two separators in place of the two CAI fields.
            if (!ConPlanCuentas)
            {
                DPDatos.Items.FirstOrDefault(x => x.Nombre == "CUENTA").Oculto = true;
                DPDatos.Items.Add("ESP1", "", TiposDeControl.TC_Separador, 130, false, null, null, null, "Otros Datos");
            }
            DPDatos.Items.Add("LIMCTA", "Limite de Credito", TiposDeControl.TC_Decimales, 0, true, null, typeof(int), null, "Otros Datos");
            DPDatos.Items.Add("HABILI", "Inhabilitado", TiposDeControl.TC_Check, 0, true, null, typeof(int), null, "Otros Datos");
            DPDatos.Items.Add("CAUSA", "Causa", TiposDeControl.TC_Texto, 0, true, null, typeof(int), null, "Otros Datos", false, EnterFlowBreak.FilaCompleta);
            DPDatos.Items.Add("MONEDA", "Moneda p/Fac", TiposDeControl.TC_Moneda, 0, true, null, typeof(string), null, "Otros Datos");
            if (CtasHelper.EsDeudor)
            {
                DPDatos.Items.Add("ESP1", "", TiposDeControl.TC_Separador, 130, false, null, null, null, "Otros Datos");
                DPDatos.Items.Add("ESP1", "", TiposDeControl.TC_Separador, 130, false, null, null, null, "Otros Datos");
            }
            else
            {
                DPDatos.Items.Add("NROCAI", "Numero CAI", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, "Otros Datos");
                DPDatos.Items.Add("FECCAI", "Fec. Ven. CAI", TiposDeControl.TC_DateBox, 0, true, null, typeof(string), null, "Otros Datos");
            }
            DPDatos.Items.Add("VENDED", "Vendedor", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string), null, "Otros Datos");
            if (!ConVendedor)
            {
                DPDatos.Items.FirstOrDefault(x => x.Nombre == "VENDED").Oculto = true;
                DPDatos.Items.Add("ESP1", "", TiposDeControl.TC_Separador, 130, false, null, null, null, "Otros Datos");
            }
            DPDatos.Items.Add("PERMISO", "Permiso", TiposDeControl.TC_Combo_Basico, 0, true, null, typeof(string), null, "Otros Datos");
            if (!ConPermisos)
            {
                DPDatos.Items.FirstOrDefault(x => x.Nombre == "PERMISO").Oculto = true;
                DPDatos.Items.Add("ESP1", "", TiposDeControl.TC_Separador, 130, false, null, null, null, "Otros Datos");
            }
            // ExtractTexto gets the field by ref, and the hide checks after ReCrearControles test
            // the value it leaves behind.
            DPDatos.Items.Add("NUMER1", Comunes.FuncionesComunes.ExtractTexto(ref Numer1, "label", "Numero 1"), TiposDeControl.TC_Decimales, 0, true, null, typeof(int), null, "Otros Datos");
            DPDatos.Items.Add("NUMER2", Comunes.FuncionesComunes.ExtractTexto(ref Numer2, "label", "Numero 2"), TiposDeControl.TC_Decimales, 0, true, null, typeof(int), null, "Otros Datos");
            DPDatos.Items.Add("BOOLE1", Comunes.FuncionesComunes.ExtractTexto(ref Boole1, "label", "Check 1"), TiposDeControl.TC_Check, 0, true, null, null, null, "Otros Datos");
            DPDatos.Items.Add("BOOLE2", Comunes.FuncionesComunes.ExtractTexto(ref Boole2, "label", "Check 2"), TiposDeControl.TC_Check, 0, true, null, null, null, "Otros Datos");
            DPDatos.Items.Add("TEXTO1", Comunes.FuncionesComunes.ExtractTexto(ref Texto1, "label", "Texto 1"), TiposDeControl.TC_Texto, 0, true, null, null, null, "Otros Datos");
            DPDatos.Items.Add("TEXTO2", Comunes.FuncionesComunes.ExtractTexto(ref Texto2, "label", "Texto 2"), TiposDeControl.TC_Texto, 0, true, null, null, null, "Otros Datos");
            // The Asiste fields are only added when their setting is not empty, so they need no
            // later hiding. The three Asiste1 helper strings are reset to empty each time the
            // field is added.
            if (Asiste1 != "")
            {
                Asiste1_Label = "";
                Asiste1_Object = "";
                Asiste1_Campo = "";
                DPDatos.Items.Add("ASISTE1", Comunes.FuncionesComunes.ExtractTexto(ref Asiste1, "label", "Asiste 1"), TiposDeControl.TC_Combo_Basico, 0, true, null, null, null, "Otros Datos");
            }
            if (Asiste2 != "")
                DPDatos.Items.Add("ASISTE2", Comunes.FuncionesComunes.ExtractTexto(ref Asiste2, "label", "Asiste 2"), TiposDeControl.TC_Combo_Basico, 0, true, null, null, null, "Otros Datos");
            // Observations use a memo field of 1024 with extra layout arguments (7, 1), unlike the
            // single-line items.
            DPDatos.Items.Add("OBSERV", "Observaciones", TiposDeControl.TC_Memo_Basico, 1024, true, null, typeof(string), null, "Otros Datos", false, 7, 1);
            DPDatos.Items.Add("ESP1", "", TiposDeControl.TC_Separador, 130, false, null, null, null, "Otros Datos");
            // Limits are taken from the account table's columns before the controls are built, so
            // the created inputs carry them.
            DPDatos.Items.ImportMaxFromColumns(CtasHelper.Cuenta.Columns);
            DPDatos.ReCrearControles();
            // Accept and Cancel start disabled because no edit is in progress on load.
            BTN.Controls.FirstOrDefault(x => x.Name == "btnAceptar").Enabled = false;
            BTN.Controls.FirstOrDefault(x => x.Name == "btnCancelar").Enabled = false;
            // Hiding is done after ReCrearControles, through DPDatos.Ocultar, because the controls
            // must exist first.
            DPDatos.Ocultar(DPDatos.Items.FirstOrDefault(x => x.Nombre == "NUMER1"), Numer1 == "");
            DPDatos.Ocultar(DPDatos.Items.FirstOrDefault(x => x.Nombre == "NUMER2"), Numer2 == "");
            DPDatos.Ocultar(DPDatos.Items.FirstOrDefault(x => x.Nombre == "BOOLE1"), Boole1 == "");
            DPDatos.Ocultar(DPDatos.Items.FirstOrDefault(x => x.Nombre == "BOOLE2"), Boole2 == "");
            DPDatos.Ocultar(DPDatos.Items.FirstOrDefault(x => x.Nombre == "TEXTO1"), Texto1 == "");
            DPDatos.Ocultar(DPDatos.Items.FirstOrDefault(x => x.Nombre == "TEXTO2"), Texto2 == "");
        }
        #endregion

        #region " Funciones "
        /// <summary>
        /// Reads the filter values currently in FP, keeps them in Filtros, and replaces dtCuentas
        /// with the result of the account query.
        /// </summary>
        private void Consultar()
        {            
            Filtros = FP.Filtros;
            dtCuentas = CtasHelper.ConsultarCuentas(Filtros);
        }
        /// <summary>
        /// Builds the account row from the form and the audit text for Log. In add or modify, each
        /// data item whose name matches an account column is copied through its ValorPK into a new
        /// row, which is pushed with SetProperty. In delete ("E") the form is skipped and the first
        /// row of the entity's own table is used after Validar, so that table must hold a row.
        /// Nothing is saved here; only the entity and Log are filled.
        /// </summary>
        private void PasarDatos()
        {
            DataRow rt = CtasHelper.Cuenta.NewRow();
            DataRow rs = DGCtas.FilaSeleccionada;
            // Items without a matching column, such as separators and the Asiste fields, are
            // skipped by the Contains check.
            if (Crud1.Estado != "E")
            {
                foreach (DataItem item in DPDatos.Items)
                {
                    if (CtasHelper.Cuenta.Columns.Contains(item.Nombre))
                    {
                        // A missing seller shows a notice and falls back to seller 1 instead of
                        // leaving the column empty.
                        if (item.Valor == null & item.Nombre == "VENDED")
                        {
                            MessageBox.Show("Debe haber un vendedor por defecto 1 habilitado para poder crear la cuenta.", "", MessageBoxButtons.OK, MessageBoxIcon.Information);
                            rt[item.Nombre] = 1;
                        }
                        else
                        {
                            rt[item.Nombre] = item.ValorPK;
                        }
                    }
                }
                CtasHelper.Cuenta.SetProperty(rt);
            }
            else
            {
                CtasHelper.Cuenta.Validar();
                rt = CtasHelper.Cuenta.dt.Rows[0];
            }

            string AntesCambios = "";
            string DespuesCambios = "";
            // For a modify with a selected grid row, only columns present in both the grid table
            // and the account, whose text forms differ, are logged. For example, NOMBRE "A"
            // changed to "B" adds "NOMBRE = A" to the before text and "NOMBRE = B" to the after
            // text.
            if (Crud1.Estado == "M" && rs != null)
            {
                foreach (DataColumn item in DGCtas.GetDataTable().Columns)
                {
                    // NNString is applied to both sides, so values are compared as text.
                    if (CtasHelper.Cuenta.Columns.Contains(item.ColumnName) && Comunes.FuncionesComunes.NNString(rs[item.ColumnName]) != Comunes.FuncionesComunes.NNString(rt[item.ColumnName]))
                    {
                        AntesCambios = AntesCambios + item.ColumnName + " = " + Comunes.FuncionesComunes.NNString(rs[item.ColumnName]) + "\r\n";
                        if (Crud1.Estado == "M")
                            DespuesCambios = DespuesCambios + item.ColumnName + " = " + Comunes.FuncionesComunes.NNString(rt[item.ColumnName]) + "\r\n";
                    }
                }
            }
            else
            {
                foreach (DataColumn item in CtasHelper.Cuenta.Columns)
                {
                    DespuesCambios = DespuesCambios + item.ColumnName + " = " + Comunes.FuncionesComunes.NNString(rt[item.ColumnName]) + "\r\n";
                }
            }
            // The log keys are the CUIT and the internal number as they stand in the entity after
            // the copy above.
            Log.USUARI_ = EnvironmentHelper.Ent.Usuario.NUMERO_;
            Log.PKTEXT_ = CtasHelper.Cuenta.CUIT_;
            Log.PKNUME_ = CtasHelper.Cuenta.NUMINT_;
            // Any state other than A, M or E leaves CASOUS_ and OBSERV_ as they were from the last
            // call.
            switch (Crud1.Estado)
            {
                case "A":
                    Log.CASOUS_ = ucALTA;
                    Log.OBSERV_ = "Se agregó: \r\n" + DespuesCambios;
                    break;
                case "M":
                    Log.CASOUS_ = ucMODI;
                    Log.OBSERV_ = "Se modificó: \r\nDatos anteriores:\r\n" + AntesCambios + "\r\nDatos nuevos:\r\n" + DespuesCambios;
                    break;
                case "E":
                    Log.CASOUS_ = ucELIM;
                    Log.OBSERV_ = "Se eliminó: \r\n" + DespuesCambios;
                    break;
            }
        }
        /// <summary>
        /// Checks the account's CUIT against AFIP. Dashes are removed and the rest converted with
        /// NNInt64, so "20-12345678-9" is sent as 20123456789. The result goes to CtaAFIP and any
        /// reported error to ErrAFIP. An exception is caught and ignored, which leaves CtaAFIP as
        /// it was and ErrAFIP empty unless the call had already set it.
        /// </summary>
        private void ValidarDatos()
        {
            ErrAFIP = "";
            try
            {
                SylaVel.Entorno Ent = EnvironmentHelper.Ent;
                // Cae takes the environment by ref, so a local copy of EnvironmentHelper.Ent is
                // passed.
                Cae AFIP = new(ref Ent);
                long CUIT = Comunes.FuncionesComunes.NNInt64(CtasHelper.Cuenta.CUIT_.Replace("-", ""));
                CtaAFIP = AFIP.ValidarInscripcionPersona(CUIT, ref ErrAFIP);
            }
            catch (Exception) { }
        }

        /// <summary>
        /// Prepares and shows a 700 by 500 dialog with AFIP fields (name, address, postal code, IVA
        /// condition, and memo fields for activities, taxes and regime) plus Replace and Cancel
        /// buttons. Items and buttons are cleared first, so repeated calls do not stack them.
        /// Exceptions while building or showing the dialog are caught and ignored.
        /// </summary>
        private void CompararDatosAFIP()
        {
            try
            {
                //Mostrar cuadro con datos del AFIP y preguntar si los reemplaza.
                Dialogos1.Titulo = "Datos AFIP";
                Dialogos1.Tipo = TiposDeDialogos.ShowDialog;
                Dialogos1.Estado = EstadosPanel.Inicial;
                Dialogos1.ItemsDP.Clear();
                Dialogos1.ItemsDP.Add("RAZON", "Razon Social", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, null, true);
                Dialogos1.ItemsDP.Add("DOMICI", "Domicilio", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, null, true);
                Dialogos1.ItemsDP.Add("CODPOS", "Código Postal", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, null, true);
                Dialogos1.ItemsDP.Add("REGIVA", "Condicion IVA", TiposDeControl.TC_Texto, 0, true, null, typeof(string), null, null, true);
                // Each three-line memo is followed by two empty separators, padding the rest of
                // its row before the next block.
                Dialogos1.ItemsDP.Add("ACTIVI", "Actividades", TiposDeControl.TC_Memo_Basico, 0, true, null, null, typeof(string), null, true, EnterFlowBreak.SaltoEnUltimaFila, 3);
                Dialogos1.ItemsDP.Add("", "", TiposDeControl.TC_Separador, 0, true);
                Dialogos1.ItemsDP.Add("", "", TiposDeControl.TC_Separador, 0, true);
                Dialogos1.ItemsDP.Add("IMPUES", "Impuestos", TiposDeControl.TC_Memo_Basico, 0, true, null, null, typeof(string), null, true, EnterFlowBreak.SaltoEnUltimaFila, 3);
                Dialogos1.ItemsDP.Add("", "", TiposDeControl.TC_Separador, 0, true);
                Dialogos1.ItemsDP.Add("", "", TiposDeControl.TC_Separador, 0, true);
                Dialogos1.ItemsDP.Add("REGIME", "Regimen", TiposDeControl.TC_Memo_Basico, 0, true, null, null, typeof(string), null, true, EnterFlowBreak.SaltoEnUltimaFila, 3);
                Dialogos1.ItemsDP.Add("", "", TiposDeControl.TC_Separador, 0, true);
                Dialogos1.ItemsDP.Add("", "", TiposDeControl.TC_Separador, 0, true);
                Dialogos1.ItemsBT.Clear();
                // Only the Replace button is given the "pageEdit32" group.
                Dialogos1.ItemsBT.Add("btnReemplazar", "Reemplazar", TiposDeControl.TC_Boton, 0, true).Grupo = "pageEdit32";
                Dialogos1.ItemsBT.Add("btnCancelar", "Cancelar", TiposDeControl.TC_Boton, 0, true);
                Dialogos1.Mostrar(null, 700, 500, ModoDialog.Normal);
            }
            catch (Exception) { }
        }
        #endregion

        #region " Diseño "
        /// <summary>
        /// Disposes the designer container when disposing, then lets the base panel release the
        /// rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Stacks four blocks in a docked, auto-sizing flow panel: filters, the grid with its
        /// picture, the data panel, and the button bar. Each block has a flow break and fill weight
        /// 1, so it takes a full row and stretches to the width. Layout is suspended while the
        /// controls are set up and resumed at the end.
        /// </summary>
        private void InitializeComponent()
        {
            this.dataFlowPanel2 = new BaseControls.DataFlowPanel();
            this.DG = new BaseControls.DataGrid();
            this.pictureBox2 = new Wisej.Web.PictureBox();
            this.DGCtas = new BaseControls.DataGrid();
            this.pictureBox1 = new Wisej.Web.PictureBox();
            this.FP = new BaseControls.DataFlowPanel();
            this.BTN = new BaseControls.DataFlowPanel();
            this.DPDatos = new BaseControls.DataFlowPanel();
            this.flowLayoutPanel1 = new Wisej.Web.FlowLayoutPanel();
            this.Column0 = new Wisej.Web.DataGridViewTextBoxColumn();
            this.Column1 = new Wisej.Web.DataGridViewTextBoxColumn();
            this.dataFlowPanel2.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.DG)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.DGCtas)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
            this.flowLayoutPanel1.SuspendLayout();
            this.SuspendLayout();
            // 
            // dataFlowPanel2
            // 
            this.dataFlowPanel2.Controls.Add(this.DG);
            this.dataFlowPanel2.Controls.Add(this.pictureBox2);
            this.flowLayoutPanel1.SetFillWeight(this.dataFlowPanel2, 1);
            this.flowLayoutPanel1.SetFlowBreak(this.dataFlowPanel2, true);
            this.dataFlowPanel2.Location = new System.Drawing.Point(3, 109);
            this.dataFlowPanel2.MinimumSize = new System.Drawing.Size(1024, 100);
            this.dataFlowPanel2.Name = "dataFlowPanel2";
            this.dataFlowPanel2.Size = new System.Drawing.Size(1206, 106);
            this.dataFlowPanel2.TabIndex = 2;
            // 
            // DG
            // 
            this.DG.Columns.AddRange(new Wisej.Web.DataGridViewColumn[] {
            this.Column0,
            this.Column1});
            this.dataFlowPanel2.SetFillWeight(this.DG, 1);
            this.DG.Location = new System.Drawing.Point(3, 3);
            this.DG.MinimumSize = new System.Drawing.Size(1024, 0);
            this.DG.Name = "DG";
            this.DG.Size = new System.Drawing.Size(1024, 100);
            this.DG.TabIndex = 0;
            // 
            // pictureBox2
            // 
            this.pictureBox2.Dock = Wisej.Web.DockStyle.Fill;
            this.dataFlowPanel2.SetFillWeight(this.pictureBox2, 1);
            this.pictureBox2.ImageSource = "resource.wx/Wisej.Ext.BootstrapIcons/person-bounding-box.svg";
            this.pictureBox2.Location = new System.Drawing.Point(1033, 3);
            this.pictureBox2.MaximumSize = new System.Drawing.Size(250, 100);
            this.pictureBox2.MinimumSize = new System.Drawing.Size(100, 100);
            this.pictureBox2.Name = "pictureBox2";
            this.pictureBox2.Size = new System.Drawing.Size(168, 100);
            // 
            // DGCtas
            // 
            this.DGCtas.Location = new System.Drawing.Point(3, 3);
            this.DGCtas.MinimumSize = new System.Drawing.Size(800, 100);
            this.DGCtas.Name = "DGCtas";
            this.DGCtas.Size = new System.Drawing.Size(1024, 100);
            this.DGCtas.TabIndex = 0;
            // 
            // pictureBox1
            // 
            this.pictureBox1.Dock = Wisej.Web.DockStyle.Right;
            this.pictureBox1.Location = new System.Drawing.Point(3, 109);
            this.pictureBox1.MinimumSize = new System.Drawing.Size(100, 100);
            this.pictureBox1.Name = "pictureBox1";
            this.pictureBox1.Size = new System.Drawing.Size(100, 100);
            // 
            // FP
            // 
            this.FP.EsFilterPanel = true;
            this.FP.Estado = EstadosPanel.Inicial;
            this.flowLayoutPanel1.SetFillWeight(this.FP, 1);
            this.flowLayoutPanel1.SetFlowBreak(this.FP, true);
            this.FP.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.FP.Location = new System.Drawing.Point(3, 3);
            this.FP.MinimumSize = new System.Drawing.Size(1024, 100);
            this.FP.Name = "FP";
            this.FP.ShowHeader = true;
            this.FP.Size = new System.Drawing.Size(1206, 100);
            this.FP.TabIndex = 0;
            this.FP.Text = "Filtros";
            this.FP.Titulo = "Filtros";
            // 
            // BTN
            // 
            this.flowLayoutPanel1.SetFillWeight(this.BTN, 1);
            this.flowLayoutPanel1.SetFlowBreak(this.BTN, true);
            this.BTN.Location = new System.Drawing.Point(3, 327);
            this.BTN.MinimumSize = new System.Drawing.Size(1024, 0);
            this.BTN.Name = "BTN";
            this.BTN.Size = new System.Drawing.Size(1206, 0);
            this.BTN.TabIndex = 2;
            // 
            // DPDatos
            // 
            this.flowLayoutPanel1.SetFillWeight(this.DPDatos, 1);
            this.flowLayoutPanel1.SetFlowBreak(this.DPDatos, true);
            this.DPDatos.HeaderBackColor = System.Drawing.Color.CadetBlue;
            this.DPDatos.Location = new System.Drawing.Point(3, 221);
            this.DPDatos.MinimumSize = new System.Drawing.Size(1024, 100);
            this.DPDatos.Name = "DPDatos";
            this.DPDatos.ShowHeader = true;
            this.DPDatos.Size = new System.Drawing.Size(1206, 100);
            this.DPDatos.TabIndex = 1;
            this.DPDatos.Text = "Datos";
            this.DPDatos.Titulo = "Datos";
            // 
            // flowLayoutPanel1
            // 
            this.flowLayoutPanel1.AutoScroll = true;
            this.flowLayoutPanel1.AutoSize = true;
            this.flowLayoutPanel1.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.flowLayoutPanel1.Controls.Add(this.FP);
            this.flowLayoutPanel1.Controls.Add(this.dataFlowPanel2);
            this.flowLayoutPanel1.Controls.Add(this.DPDatos);
            this.flowLayoutPanel1.Controls.Add(this.BTN);
            this.flowLayoutPanel1.Dock = Wisej.Web.DockStyle.Fill;
            this.flowLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.flowLayoutPanel1.Name = "flowLayoutPanel1";
            this.flowLayoutPanel1.Size = new System.Drawing.Size(1212, 330);
            this.flowLayoutPanel1.TabIndex = 0;
            // 
            // Column0
            // 
            this.Column0.HeaderText = "Column0";
            this.Column0.Name = "Column0";
            // 
            // Column1
            // 
            this.Column1.HeaderText = "Column1";
            this.Column1.Name = "Column1";
            // 
            // frmABMCtas
            // 
            this.AutoSize = true;
            this.AutoSizeMode = Wisej.Web.AutoSizeMode.GrowAndShrink;
            this.Controls.Add(this.flowLayoutPanel1);
            this.Name = "frmABMCtas";
            this.Size = new System.Drawing.Size(1212, 330);
            this.dataFlowPanel2.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.DG)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox2)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.DGCtas)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
            this.flowLayoutPanel1.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }
}
