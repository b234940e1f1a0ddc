/*
 * Holds the settings, item lists and event relays for a popup dialog, and builds and shows a
 * DialogPopup through Mostrar. Callers fill fields such as the item collections, titles and flags,
 * subscribe to the public events, then call Mostrar. Mostrar creates a new popup, sizes it and
 * attaches some of the private relay methods to the popup's events. Each relay re-raises one
 * public event with the same arguments, so handlers on this object hear what happens inside the
 * popup. Altura and Ancho read and write through the current popup, so they only take effect after
 * Mostrar has created it.
 */
using Comunes;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using Wisej.Web;
using static Comunes.Funciones;
using DataGridViewCellEventArgs = Wisej.Web.DataGridViewCellEventArgs;
using DataGridViewComboBoxColumn = Wisej.Web.DataGridViewComboBoxColumn;
using DataGridViewRow = Wisej.Web.DataGridViewRow;
using KeyEventArgs = Wisej.Web.KeyEventArgs;

namespace BaseControls
{

    /// <summary>
    /// Not a control itself: the visible window is the DialogPopup kept in pop, and a new one
    /// replaces it on every Mostrar call.
    /// </summary>
    public class Dialog
    {
        private DataTable dt_;

        /// <summary>
        /// Defaults are a data-panel dialog, with the grid type and the panel state both in query
        /// mode, until a caller changes them.
        /// </summary>
        private TiposDeDialogos Tipo_ = TiposDeDialogos.DataPanel;
        private TiposDeGrillas TipoGrilla_ = TiposDeGrillas.eConsulta;
        private EstadosPanel Estado_ = EstadosPanel.eConsulta;

        public DataTable Dt
        {
            get
            {
                return dt_;
            }
            set
            {
                dt_ = value;
            }
        }
        public TiposDeDialogos Tipo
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
        public TiposDeGrillas TipoGrilla
        {
            get
            {
                return TipoGrilla_;
            }
            set
            {
                TipoGrilla_ = value;
            }
        }

        public EstadosPanel Estado
        {
            get
            {
                return Estado_;
            }
            set
            {
                Estado_ = value;
            }
        }
        public bool MultiSelect = false;

        /// <summary>
        /// Height of the current popup. With no popup yet, the getter reports 500 and the setter
        /// discards the value. For example, setting Altura = 300 before Mostrar leaves the later
        /// popup at its own default height.
        /// </summary>
        public int Altura
        {
            get
            {
                if (pop != null)
                {
                    return pop.Height;
                }
                return 500;
            }
            set
            {
                if (pop != null)
                {
                    pop.Height = value;
                }
            }
        }

        /// <summary>
        /// Same rule as Altura, for the width: 500 is reported while pop is null, and writes are
        /// dropped until Mostrar has created a popup.
        /// </summary>
        public int Ancho
        {
            get
            {
                if (pop != null)
                {
                    return pop.Width;
                }
                return 500;
            }

            set
            {
                if (pop != null) pop.Width = value; ;
            }
        }

        /// <summary>
        /// Set by Mostrar to a new DialogPopup on each call; being public, it can also be assigned
        /// by a caller, and Altura and Ancho then use that popup.
        /// </summary>
        public DialogPopup pop { set; get; }

        public int DPColspan = 0;
        public int FPColspan = 0;

        #region TRAMPOLINES

        #region Dialog

        /// <summary>
        /// Set to true by Mostrar when it is called with alto 0, and never set back to false there,
        /// so one call without a height keeps it true for later calls.
        /// </summary>
        public bool AlturaAutomatica = false;
        /// <summary>
        /// Copied into each new popup when Mostrar creates it; changing it afterwards does not
        /// reach a popup already shown.
        /// </summary>
        public bool AceptarOnEnter;
        public bool CancelarOnEscape;
        public int AlturaGrilla;
        private bool FPSinBoton_;
        private bool ConBotonera_;
        private Dictionary<string, object> DPParams_;
        private bool NOtomarValPorDefecto_;
        private bool DGPuedeAgregar_;
        private bool DGPuedeEliminar_;
        private bool DGScrolleable_;

        public bool FPSinBoton
        {
            get
            {
                return FPSinBoton_;
            }
            set
            {
                FPSinBoton_ = value;
            }
        }

        public bool ConBotonera
        {
            get
            {
                return ConBotonera_;
            }
            set
            {
                ConBotonera_ = value;
            }
        }

        /// <summary>
        /// The getter creates an empty dictionary on first read, and again after null was assigned,
        /// so callers can add entries without a null check. The popup's load step reads the popup's
        /// own DPParams, not this one.
        /// </summary>
        public Dictionary<string, object> DPParams
        {
            get
            {
                if (DPParams_ == null)
                {
                    DPParams_ = new Dictionary<string, object>();
                }
                return DPParams_;
            }
            set
            {
                DPParams_ = value;
            }
        }

        public bool DPNOTomarValPorDefecto
        {
            get
            {
                return NOtomarValPorDefecto_;
            }
            set
            {
                NOtomarValPorDefecto_ = value;
            }
        }

        public bool DGPuedeAgregar
        {
            get
            {
                return DGPuedeAgregar_;
            }
            set
            {
                DGPuedeAgregar_ = value;
            }
        }

        public bool DGPuedeEliminar
        {
            get
            {
                return DGPuedeEliminar_;
            }
            set
            {
                DGPuedeEliminar_ = value;
            }
        }

        public bool DGScrolleable
        {
            get
            {
                return DGScrolleable_;
            }
            set
            {
                DGScrolleable_ = value;
            }
        }

        public string ItemFocus;

        /// <summary>
        /// Raised with the option item that was clicked. Mostrar hooks it to the popup's button
        /// event, which the popup raises before it closes itself for btnSalir or btnCancelar.
        /// </summary>
        public event BTOpciones_HizoClickHandler BTOpciones_HizoClick;
        public delegate void BTOpciones_HizoClickHandler(DataItem d);

        /// <summary>
        /// This and each private relay below re-raise one public event with unchanged arguments;
        /// the ?. makes a relay do nothing when nobody has subscribed.
        /// </summary>
        private void BTOpciones_Click(DataItem d)
        {
            BTOpciones_HizoClick?.Invoke(d);
        }

        //DataFlowPanel
        public event DP_NecesitoBuscadorHelperHandler DP_NecesitoBuscadorHelperEvent;
        public delegate void DP_NecesitoBuscadorHelperHandler(DataItem d, IBuscadorHelper bh);

        public event DP_NecesitoComboBoxEventHandler DP_NecesitoComboBoxEvent;
        public delegate void DP_NecesitoComboBoxEventHandler(DataItem d, ComboBox cbox);

        /// <summary>
        /// Wired by Mostrar to the popup panel's NecesitoValorPorDefecto, passing on the item that
        /// needs a default.
        /// </summary>
        public event DP_NecesitoValorPorDefectoEventHandler DP_NecesitoValorPorDefectoEvent;
        public delegate void DP_NecesitoValorPorDefectoEventHandler(DataItem d);

        /// <summary>
        /// Also wired by Mostrar, to the panel's HizoCheck, with the checked item.
        /// </summary>
        public event DP_HizoCheckEventHandler DP_HizoCheckEvent;
        public delegate void DP_HizoCheckEventHandler(DataItem d);

        public event DP_ValidarCampoEventHandler DP_ValidarCampoEvent;
        public delegate void DP_ValidarCampoEventHandler(DataItem d);

        public event DP_ComboChangeEventHandler DP_ComboChangeEvent;
        public delegate void DP_ComboChangeEventHandler(DataItem d);

        private void DP_NecesitoBuscadorHelper(DataItem d, IBuscadorHelper bh)
        {
            DP_NecesitoBuscadorHelperEvent?.Invoke(d, bh);
        }

        private void DP_NecesitoValorPorDefecto(DataItem d)
        {
            DP_NecesitoValorPorDefectoEvent?.Invoke(d);
        }

        private void DP_NecesitoComboBox(DataItem d, ComboBox cbox)
        {
            DP_NecesitoComboBoxEvent?.Invoke(d, cbox);
        }

        private void DP_HizoCheck(DataItem d)
        {
            DP_HizoCheckEvent?.Invoke(d);
        }

        private void DP_ValidarCampo(DataItem d)
        {
            DP_ValidarCampoEvent?.Invoke(d);
        }

        private void DP_ComboChange(DataItem d)
        {
            DP_ComboChangeEvent?.Invoke(d);
        }

        //DataFlowLayoutPanel
        public event BuscadorHelperEventHandler FP_NecesitoBuscadorHelperEvent;
        public delegate void BuscadorHelperEventHandler(DataItem di, IBuscadorHelper helper);

        public event FP_NecesitoComboBoxEventHandler FP_NecesitoComboBoxEvent;
        public delegate void FP_NecesitoComboBoxEventHandler(DataItem di, ComboBox cb);

        /// <summary>
        /// Wired by Mostrar to the popup's FP.Consultar; the dictionary is whatever that panel
        /// passes, handed on unchanged.
        /// </summary>
        public event FP_ConsultarEventHandler FP_ConsultarEvent;
        public delegate void FP_ConsultarEventHandler(Dictionary<string, object> dic);

        private void FP_NecesitoBuscadorHelper(DataItem d, IBuscadorHelper bh)
        {
            FP_NecesitoBuscadorHelperEvent?.Invoke(d, bh);
        }

        private void FP_NecesitoComboBox(DataItem d, ComboBox cbox)
        {
            FP_NecesitoComboBoxEvent?.Invoke(d, cbox);
        }

        private void FP_Consultar(Dictionary<string, object> cp)
        {
            FP_ConsultarEvent?.Invoke(cp);
        }

        //Datagrid 
        public event DG_NecesitoBuscadorHelperEventHandler DG_NecesitoBuscadorHelperEvent;
        public delegate void DG_NecesitoBuscadorHelperEventHandler(DataItem di, IBuscadorHelper buscadorHelper);

        public event DG_CambioCeldaEventHandler DG_CambioCeldaEvent;
        public delegate void DG_CambioCeldaEventHandler(DataGridViewRow dgvr, string s, DataGridViewCellEventArgs dgv);

        public event DG_DobleClickEventHandler DG_DobleClickEvent;
        public delegate void DG_DobleClickEventHandler(object o, System.EventArgs args);

        /// <summary>
        /// Handlers receive the grid's validating arguments themselves, so they can set Cancel on
        /// them. The first string is the text and the last is the field name, per
        /// DG_ValidarCeldaAntes.
        /// </summary>
        public event DG_ValidaCeldaAntesEventHandler DG_ValidaCeldaAntesEvent;
        public delegate void DG_ValidaCeldaAntesEventHandler(string s, DataGridViewRow dgvr, string ss, Wisej.Web.DataGridViewCellValidatingEventArgs dgv);

        public event DG_CambioFilaSeleccionadaEventHandler DG_CambioFilaSeleccionadaEvent;
        public delegate void DG_CambioFilaSeleccionadaEventHandler(DataGridViewRow row);

        public event DG_CeldaDobleClickEventHandler DG_CeldaDobleClick;
        public delegate void DG_CeldaDobleClickEventHandler(object o, System.EventArgs args);

        public event DG_NecesitoComboBoxEventHandler DG_NecesitoComboBox;
        public delegate void DG_NecesitoComboBoxEventHandler(DataItem di, DataGridViewComboBoxColumn dgvcbox);

        public event DG_CheckClickEventHandler DG_CheckClick;
        public delegate void DG_CheckClickEventHandler(DataGridViewRow dgvr, string s, bool b);

        private void DG_NecesitoBuscadorHelper(DataItem d, IBuscadorHelper bh)
        {
            DG_NecesitoBuscadorHelperEvent?.Invoke(d, bh);
        }

        private void DG_CambioCelda(DataGridViewRow row, string campo, DataGridViewCellEventArgs e)
        {
            DG_CambioCeldaEvent?.Invoke(row, campo, e);
        }

        private void DG_DobleClick(object sender, System.EventArgs e)
        {
            DG_DobleClickEvent?.Invoke(sender, e);
        }

        private void DG_ValidarCeldaAntes(string texto, DataGridViewRow row, string campo, DataGridViewCellValidatingEventArgs e)
        {
            DG_ValidaCeldaAntesEvent?.Invoke(texto, row, campo, e);
        }

        private void DG_CambioFilaSeleccionada(DataGridViewRow r)
        {
            DG_CambioFilaSeleccionadaEvent?.Invoke(r);
        }

        private void DG_CellMouseDobleClick(object sender, System.EventArgs e)
        {
            DG_CeldaDobleClick?.Invoke(sender, e);
        }

        private void DG_NecesitoComboBoxGrilla(DataItem d, DataGridViewComboBoxColumn cbo)
        {
            DG_NecesitoComboBox?.Invoke(d, cbo);
        }

        public event DataGridViewRowStringEventHandler DG_BotonClick;
        public delegate void DataGridViewRowStringEventHandler(DataGridViewRow row, string campo);

        private void DG_BotonClickGrilla(DataGridViewRow row, string campo)
        {
            DG_BotonClick?.Invoke(row, campo);
        }

        /// <summary>
        /// Passes the row-deleting cancel arguments through, so a handler can set Cancel to keep
        /// the row.
        /// </summary>
        public event DG_BorrandoFilaEventHandler DG_BorrandoFila;
        public delegate void DG_BorrandoFilaEventHandler(DataGridViewRowCancelEventArgs e);
        private void DG_BorrandoFilaGrilla(DataGridViewRowCancelEventArgs e)
        {
            DG_BorrandoFila?.Invoke(e);
        }

        private void DG_CheckClickGrilla(DataGridViewRow row, string campo, bool Checked)
        {
            DG_CheckClick?.Invoke(row, campo, Checked);
        }
        
        public event Dialog_BuscadorPresionaEnterEventHandler Dialog_BuscadorPresionaEnterEvent;
        public delegate void Dialog_BuscadorPresionaEnterEventHandler(DataItem d);
        public event Dialog_CerradoEventHandler Dialog_Cerrado;
        public delegate void Dialog_CerradoEventHandler(object o, FormClosedEventArgs formClosedEventArgs);
        
        /// <summary>
        /// Separate from pop.DG, pop.DP and pop.FP; nothing in this class copies between them, so
        /// setting these does not change the popup's controls.
        /// </summary>
        public DataGrid DG { set; get; }
        public DataFlowPanel DP { set; get; }
        public DataFlowPanel FP { set; get; }
        public TextBoxModel Tex { set; get; }
        
        private void Dialog_BuscadorPresionoEnter(DataItem d)
        {
            Dialog_BuscadorPresionaEnterEvent?.Invoke(d);
        }

        private void Dialog_Closed(object sender, FormClosedEventArgs e)
        {
            Dialog_Cerrado?.Invoke(sender, e);
        }

        public event KeyEventHandler Dialog_KeyDownEvent;
        /// <summary>
        /// Wired by Mostrar to the popup's KeyDown, so Dialog_KeyDownEvent gets the keys pressed in
        /// the popup, with the sender the popup passes.
        /// </summary>
        private void FrmKeyDown(object sender, Wisej.Web.KeyEventArgs e)
        {
            Dialog_KeyDownEvent?.Invoke(sender, e);
        }

        public event KeyEventHandler Dialog_KeyUpEvent;

        #endregion

        #endregion TRAMPOLINES 
        /// <summary>
        /// Both default to true, while the other flags in this class start false.
        /// </summary>
        public bool ConTotales = true;
        public bool ConBuscadorGrilla = true;

        //
        // txt
        //
        public DataItems ItemsDG = new DataItems();
        /// <summary>
        /// Each item list and the DataSet are created per Dialog, so two dialogs do not share them
        /// unless a caller assigns the same one.
        /// </summary>
        public DataItems ItemsBT = new DataItems();
        public DataItems ItemsDP = new DataItems();
        public DataItems ItemsFP = new DataItems();
        public DataSet DS = new DataSet();
        public string Nombre = "";
        public string Titulo = "";
        public string sPath = "";
        public string TituloDP = "";
        public string TituloDG = "";
        public string Imagen_Observ = "";

        //
        // img
        //
        public System.Drawing.Image Logo;
        public System.Drawing.Font fuente;
        public System.Drawing.Image Imagen;

        /// <summary>
        /// Creates a fresh popup, applies size and title, and wires only the option buttons, the DP
        /// default-value and check events, the FP query event and KeyDown, then shows it; the other
        /// relays here are not attached by this method.
        /// </summary>
        public void Mostrar(string titulo = "", int ancho = 0, int alto = 0, ModoDialog modo = ModoDialog.Dialogo)
        {
            // Builds a fresh popup on each call, dropping the previous pop; the Enter and Escape
            // flags are copied now.
            pop = new DialogPopup() { AceptarOnEnter = AceptarOnEnter, CancelarOnEscape = CancelarOnEscape };
            // An empty or null titulo keeps the Titulo already set.
            if (!string.IsNullOrEmpty(titulo))
            {
                Titulo = titulo;
            }

            // An ancho of 0 leaves the popup at its default width. For example, Mostrar("X", 800)
            // gives width 800 and, since alto is 0, automatic height.
            if (ancho != 0)
            {
                pop.Width = ancho;
            }
            // An alto of 0 only marks automatic height and leaves pop.Height untouched; any other
            // value is passed straight to pop.Height.
            if (alto == 0)
            {
                AlturaAutomatica = true;
            }
            else
            {
                pop.Height = alto;
            }

            // Handlers are attached before ShowPopup, so events raised while the popup shows and
            // loads already reach the relays.
            pop.Bt_ClickEvent += BTOpciones_Click;
            pop.DP.NecesitoValorPorDefecto += DP_NecesitoValorPorDefecto;
            pop.DP.HizoCheck += DP_HizoCheck;
            pop.FP.Consultar += FP_Consultar;
            pop.KeyDown += FrmKeyDown;
            pop.ShowPopup();
        }
    }
}
