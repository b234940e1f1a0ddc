/*
 * Turns each entry of Items into an input control and runs the result as a small form. It switches
 * controls between read-only and editable, validates them, loads values from a grid row or a data
 * row, and collects values back into dictionaries keyed by item name. ReCrearControles must run
 * once Items is filled, because most other members reach an entry's control through
 * DataItem.Control, which the Configurar methods assign. Control events are caught by private
 * handlers that find the sender's DataItem with Items.GetItemFromControl and raise them again as
 * the panel's public events, so the host form supplies lookups, defaults and queries. One
 * ErrorProvider owned by the panel holds the error text that Validar, SetError and HayErrores
 * share.
 */
using Comunes;
using System;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Data;
using System.IO;
using System.Linq;
using Wisej.Core;
using Wisej.Web;
using static BaseControls.DataItem;

namespace BaseControls
{
    public class DataFlowPanel : FlowLayoutPanel
    {
        /// <summary>
        /// When true and the panel is in eConsulta, EnlazarDatos does not copy finder (eBuscador)
        /// items from the row; it raises EnlazaDato so the host binds them.
        /// </summary>
        public bool conEnlaceManualDeBuscadores;
        /// <summary>
        /// Shares the panel's ErrorProvider (set in the constructor); ReCrearControles registers a
        /// RequiredValidationRule on it for each item whose AceptaNulos is false.
        /// </summary>
        public Validation validator;
        /// <summary>
        /// Handed to each TextBoxFinder when ConfigurarTextBoxBuscador builds it, so it must be set
        /// before ReCrearControles for finders to receive it.
        /// </summary>
        public IParametrosHelper PH;
        private bool EsFilterPanel_;
        private EstadosPanel estado_;
        /// <summary>
        /// The one error store for every control: SetError writes to it, Validar writes through
        /// SetError, and HayErrores reads it back with GetError.
        /// </summary>
        private readonly ErrorProvider ep;
        /// <summary>
        /// Backing dictionary for Filtros; the getter clears and refills this same instance, so a
        /// reference kept from an earlier read changes on the next read.
        /// </summary>
        private Dictionary<string, object> cp_;
        /// <summary>
        /// Zero means no forced row breaks; any other value N makes every Nth added control end its
        /// row (see the counter in ReCrearControles).
        /// </summary>
        public int MaxControlesPorFila;
        /// <summary>
        /// Item definitions the panel renders, in display order; found by control through
        /// GetItemFromControl and by name through the indexer used in Marcar.
        /// </summary>
        public DataItems Items = new DataItems();

        /// <summary>
        /// Running tab index handed out in DataFlowPanel_ControlAdded; it is not reset by
        /// Controls.Clear, so after a rebuild the indices keep rising but still follow insertion
        /// order.
        /// </summary>
        private int i;

        public delegate void ApretaTeclaEventHandler(DataItem d, KeyPressEventArgs e);

        public delegate void BuscadorCierraEventHandler(DataItem d);

        /// <summary>
        /// Handlers may assign param, but BuscadorPresionoBoton does not read it after the call.
        /// </summary>
        public delegate void BuscadorPresionaBotonEventHandler(DataItem d, ref string param);

        public delegate void BuscadorPresionaEnterEventHandler(DataItem d);

        public delegate void BuscadorVuelveDelABMEventHandler(DataItem d, string pk);

        public delegate void ComboChangeEventHandler(DataItem d);

        /// <summary>
        /// Receives the dictionary from Filtros, which is the reused cp_ instance.
        /// </summary>
        public delegate void ConsultarEventHandler(Dictionary<string, object> cp);

        public delegate void EnlazaDatoEventHandler(DataItem d);

        public delegate void HabilitoCampoEventHandler(DataItem d);

        public delegate void HizoCheckEventHandler(DataItem d);

        public delegate void MeliPresionaBotonEventHandler(DataItem d);

        public delegate void MeliPresionaEnterEventHandler(DataItem d);

        /// <summary>
        /// A handler may replace the helper through the ref argument; the callers store whatever
        /// value comes back into the finder's BH.
        /// </summary>
        public delegate void NecesitoBuscadorHelperEventHandler(DataItem d, ref IBuscadorHelper bh);

        /// <summary>
        /// ConfigurarComboBox keeps working with its own combo after the call, so filling the combo
        /// passed in is what takes effect, not assigning a new one to the ref.
        /// </summary>
        public delegate void NecesitoComboBoxEventHandler(DataItem d, ref ComboBox cbo);

        public delegate void NecesitoRecargarEnLeaveEventHandler(DataItem DataItem);

        public delegate void NecesitoValorPorDefectoEventHandler(DataItem d);

        public delegate void ValidarCampoEventHandler(DataItem d);

        public delegate void btnClickEventHandler(string btnName);

        public delegate void ToolClickedEventHandler(ToolClickEventArgs t);

        public delegate void UploadControlUploatedEventHandler(Wisej.Web.Upload control, string content);

        public event ValidarCampoEventHandler? ValidarCampo;

        public event NecesitoBuscadorHelperEventHandler? NecesitoBuscadorHelper;

        public event NecesitoValorPorDefectoEventHandler? NecesitoValorPorDefecto;

        public event BuscadorPresionaEnterEventHandler? BuscadorPresionaEnter;

        public event BuscadorPresionaBotonEventHandler? BuscadorPresionaBoton;

        public event BuscadorVuelveDelABMEventHandler? BuscadorVuelveDelABM;

        public event MeliPresionaEnterEventHandler? MeliPresionaEnter;

        public event MeliPresionaBotonEventHandler? MeliPresionaBoton;

        public event NecesitoComboBoxEventHandler? NecesitoComboBox;

        public event NecesitoRecargarEnLeaveEventHandler? NecesitoRecargarEnLeave;

        public event ComboChangeEventHandler? ComboChange;

        public event EnlazaDatoEventHandler? EnlazaDato;

        public event HizoCheckEventHandler? HizoCheck;

        public event BuscadorCierraEventHandler? BuscadorCierra;

        public event ApretaTeclaEventHandler? ApretaTecla;

        public event HabilitoCampoEventHandler? HabilitoCampo;

        public event ConsultarEventHandler? Consultar;

        public event btnClickEventHandler? btnClicked;

        public event ToolClickedEventHandler? ToolClicked;

        public event UploadControlUploatedEventHandler? UploadControlUploated;

        /// <summary>
        /// Sets up the error store and validator before any item exists, then hooks control
        /// insertion so every control added later gets tab order and Enter navigation.
        /// </summary>
        public DataFlowPanel()
        {
            ep = new ErrorProvider
            {
                BlinkRate = 200,
                BlinkStyle = ErrorBlinkStyle.BlinkIfDifferentError
            };

            validator = new Validation();
            validator.ErrorProvider = ep;
            // Items is still empty here, so the setter's HaceEditable(false) touches nothing and
            // the call only records eConsulta as the starting state.
            Estado = EstadosPanel.eConsulta;

            Items.CollectionChanged += itemsList_CollectionChanged;

            ControlAdded += DataFlowPanel_ControlAdded;

            BorderStyle = BorderStyle.Solid;

            // The header is taller on mobile (40 versus 28) so it stays touchable.
            if (EnvironmentHelper.SoyMobile)
            {
                HeaderSize = 40;
            }
            else
            {
                HeaderSize = 28;
            }
        }

        private void DataFlowPanel_ControlAdded(object sender, Wisej.Web.ControlEventArgs e)
        {
            // Removing the handler before adding it keeps one subscription if the same control
            // instance is added again.
            e.Control.KeyUp -= new Wisej.Web.KeyEventHandler(Item_KeyUp);
            e.Control.KeyUp += new Wisej.Web.KeyEventHandler(Item_KeyUp);
            // Tab order follows the order in which controls are added, which in ReCrearControles
            // is the order of Items.
            e.Control.TabIndex = i;
            i++;
        }

        private void Item_KeyUp(object sender, Wisej.Web.KeyEventArgs e)
        {
            // Enter moves focus to the next control. The check compares the exact runtime type, so
            // only a plain TextBoxFinder is skipped (its Enter goes to PresionoEnter); a subclass
            // of it would still move focus.
            if (e.KeyCode == Wisej.Web.Keys.Return && sender.GetType() != typeof(TextBoxFinder))
            {
                SelectNextControl((Control)sender, true, true, true, true);
            }
        }

        private void itemsList_CollectionChanged(object sender, NotifyCollectionChangedEventArgs e)
        {
        }

        /// <summary>
        /// Setting a title also turns the header on and gives it a fixed color; reading it simply
        /// returns Text.
        /// </summary>
        public string Titulo
        {
            get { return Text; }
            set
            {
                Text = value;
                ShowHeader = true;
                HeaderBackColor = System.Drawing.Color.CadetBlue;
            }
        }

        public bool EsFilterPanel { get { return EsFilterPanel_; } set { EsFilterPanel_ = value; } }

        /// <summary>
        /// Builds the query filters. An item is included when it has a non-empty ValString and is
        /// not a button, or whenever AceptaNulos is false, even if empty. Check boxes give
        /// ValBoolean, combos and finders give ValorPK, and everything else gives Valor. For
        /// example, a combo showing a description with key 3 adds {"Rubro": 3}, and an empty
        /// optional text box adds nothing. Two items with the same Nombre make Add throw.
        /// </summary>
        public Dictionary<string, object> Filtros
        {
            get
            {
                if (cp_ == null)
                {
                    cp_ = new Dictionary<string, object>();
                }
                else
                {
                    cp_.Clear();
                }

                foreach (DataItem item in Items)
                {
                    if ((!string.IsNullOrEmpty(item.ValString) && !(item.Control is ButtomModel)) || item.AceptaNulos == false)
                    {
                        if (item.Control is CheckBoxModel)
                        {
                            cp_.Add(item.Nombre, item.ValBoolean);
                        }
                        else if (item.Control is ComboBox || item.Control is TextBoxFinder)
                        {
                            cp_.Add(item.Nombre, item.ValorPK);
                        }
                        else
                        {
                            cp_.Add(item.Nombre, item.Valor);
                        }
                    }
                }

                return cp_;
            }
        }

        public EstadosPanel Estado
        {
            get
            {
                return estado_;
            }
            // For eAgregando, defaults are set before HaceEditable(true), so the focus it moves
            // lands on controls that already hold their default values. estado_ is stored last, so
            // while HaceEditable and SetearValoresPorDefecto run, the Estado getter still returns
            // the previous state.
            set
            {
                EstadosPanel e = value;

                if (e == EstadosPanel.eConsulta)
                {
                    HaceEditable(false);
                }
                else if (e == EstadosPanel.eEditable)
                {
                    HaceEditable(true);
                }
                else if (e == EstadosPanel.eAgregando)
                {
                    SetearValoresPorDefecto();
                    HaceEditable(true);
                }

                estado_ = value;
            }
        }

        private void BuscadorPresionoEnter(object sender, System.EventArgs e)
        {
            DataItem d = Items.GetItemFromControl(sender);
            BuscadorPresionaEnter?.Invoke(d);
        }

        /// <summary>
        /// The handler is offered an empty param through the ref argument; the finder control is
        /// cast afterwards but nothing more is done with it.
        /// </summary>
        private void BuscadorPresionoBoton(object sender, System.EventArgs e)
        {
            DataItem d = Items.GetItemFromControl(sender);
            string param = "";

            BuscadorPresionaBoton?.Invoke(d, ref param);

            TextBoxFinder sd = (TextBoxFinder)d.Control;
        }

        /// <summary>
        /// Forwards the key returned to the finder so the host can reload the item.
        /// </summary>
        private void BuscadorVolvioDelABM(TextBoxFinder sender, string pk)
        {
            DataItem d = Items.GetItemFromControl(sender);
            BuscadorVuelveDelABM?.Invoke(d, pk);
        }

        /// <summary>
        /// Runs the built-in check for the item's control type, then raises ValidarCampo so the
        /// host can add its own message; SetError is last-write-wins, so a host message set there
        /// replaces the built-in one. It is wired to Validated events or combined into a control's
        /// Validar delegate, and HayErrores calls it directly with item.Control as sender.
        /// </summary>
        private void Validar(object sender, System.EventArgs e)
        {
            // In eConsulta nothing is checked, so errors already cleared by HaceEditable stay
            // cleared.
            if (Estado == EstadosPanel.eConsulta)
            {
                return;
            }

            DataItem Item = Items.GetItemFromControl(sender);

            if (Item == null) return;

            // Required text fields fail when the value is only blanks; for example, "   " trims to
            // empty and gets the message. Any other result clears the error.
            if (Item.TipoControl == TiposDeControl.eTextBox | Item.TipoControl == TiposDeControl.eTextBoxMemo | Item.TipoControl == TiposDeControl.eTextBoxClave)
            {
                if (Item.AceptaNulos == false & string.IsNullOrEmpty(Item.ValString.Trim()))
                {
                    SetError(Item, "Debe ingresar un valor.");
                }
                else
                {
                    SetError(Item, "");
                }
            }

            // CUIT and account-number checks rely entirely on the control's own EsValido; the cast
            // assumes sender is that control type.
            if (Item.TipoControl == TiposDeControl.eCUIT)
            {
                var cuit = (TextBoxTaxNumber)sender;
                if (!cuit.EsValido)
                {
                    SetError(Item, "Debe ingresar un CUIT Válido.");
                }
                else
                {
                    SetError(Item, "");
                }

            }

            if (Item.TipoControl == TiposDeControl.eNroCuenta)
            {
                var cuenta = (TextBoxLedger)sender;
                if (!cuenta.EsValido)
                {
                    SetError(Item, "Debe ingresar un Nro de Cuenta Válido.");
                }
                else
                {
                    SetError(Item, "");
                }

            }


            // A combo with no selection (SelectedIndex -1) only fails when the item is required.
            if (Item.TipoControl == TiposDeControl.eComboBox)
            {
                ComboBox cbo = (ComboBox)sender;
                if (cbo.SelectedIndex == -1 & Item.AceptaNulos == false)
                {
                    SetError(Item, "Debe seleccionar un valor.");
                }
                else
                {
                    SetError(Item, "");
                }
            }

            // A finder is checked only while it is visible and its Valida flag is set; it fails
            // until its own EstaValidado is true.
            if (Item.TipoControl == TiposDeControl.eBuscador && Item.Oculto == false && Item.Valida)
            {
                var buscador = (TextBoxFinder)sender;
                if (buscador.EstaValidado == false)
                {
                    SetError(Item, "Debe ingresar un valor y presionar [ENTER].");
                }
                else
                {
                    SetError(Item, "");
                }
            }

            // Raised for every item type, including types with no built-in check above, such as
            // dates and numbers.
            ValidarCampo?.Invoke(Item);
        }

        private void DataGridEnlazada__CambioFilaSeleccionada(DataGridViewRow r)
        {
            var estado = Estado;
        }

        /// <summary>
        /// Hooked to Leave on finders that have a helper, memos and numeric boxes. Any exception
        /// from the lookup or the handler is caught and ignored, so leaving the control carries on.
        /// </summary>
        private void Salgo(object sender, System.EventArgs e)
        {
            try
            {
                DataItem d = Items.GetItemFromControl(sender);
                NecesitoRecargarEnLeave?.Invoke(d);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Subscribed in ConfigurarComboBox only after the combo has been filled and sorted, so the
        /// initial load does not raise ComboChange.
        /// </summary>
        private void CambioCombo(object sender, EventArgs e)
        {
            try
            {
                DataItem d = Items.GetItemFromControl(sender);
                ComboChange?.Invoke(d);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Shared by CheckBoxModel and RadioButton controls; exceptions are caught and ignored as
        /// in Salgo.
        /// </summary>
        private void CheckedChanged(object sender, EventArgs e)
        {
            try
            {
                DataItem d = Items.GetItemFromControl(sender);
                HizoCheck?.Invoke(d);
            }
            catch (Exception)
            {
            }
        }

        private void BuscadorClosing(object sender, EventArgs e)
        {
            try
            {

                DataItem d = Items.GetItemFromControl(sender);
                BuscadorCierra?.Invoke(d);
            }
            catch (Exception)
            {
            }
        }

        private void CambioDePerfil(object sender, ResponsiveProfileChangedEventArgs e)
        {

        }

        /// <summary>
        /// Check-box items use their own control. Any other item looks for a companion check named
        /// "chk" + Nombre anywhere under its control's parent; for item "Fecha" that is "chkFecha".
        /// Marcado is updated only when a check box was found.
        /// </summary>
        public void Tildar(DataItem d, bool tilde = true)
        {
            CheckBox chk;
            if (d.TipoControl != TiposDeControl.eCheckBox)
            {
                chk = (CheckBox)d.Control.Parent.Controls.Find("chk" + d.Nombre, true).OfType<Wisej.Web.CheckBox>().FirstOrDefault();
            }
            else
            {
                chk = (CheckBox)d.Control;
            }

            if (chk != null)
            {
                chk.Checked = tilde;
                d.Marcado = tilde;
            }
        }

        /// <summary>
        /// Throws away all controls and rebuilds one per item, then adds them in Items order with
        /// row breaks, fill weights and required rules, and finally sets up the header tools for a
        /// filter panel. A null or empty Items leaves the panel with no controls.
        /// </summary>
        public void ReCrearControles()
        {
            Controls.Clear();

            if (Items == null || Items.Count == 0)
                return;

            int max = Items.Max(x => x.ColSpan);

            bool EsMovil = (Wisej.Web.Application.ActiveProfile.Device == "Mobile");

            // Counts controls in the current row. With MaxControlesPorFila = 3: the first control
            // sees f = 1, the second f = 2, and the third f = 3, so it gets the flow break and f
            // resets to 0 and then 1. The next row therefore starts after every third control.
            int f = 1;

            foreach (var d in Items)
            {
                if (d != null)
                {
                    switch (d.TipoControl)
                    {
                        case TiposDeControl.eTextBox:
                        case TiposDeControl.eTextBoxClave:
                            {
                                d.Control = ConfigurarTextBox(d);
                                break;
                            }

                        case TiposDeControl.eNumeroCompro:
                            {
                                d.Control = ConfigurarTextBoxTextBoxVoucherNumber(d);
                                break;
                            }

                        case TiposDeControl.eNroCuenta:
                            {
                                d.Control = ConfigurarTextBoxTextBoxLedger(d);
                                break;
                            }

                        case TiposDeControl.eComboBox:
                            {
                                d.Control = ConfigurarComboBox(d);
                                break;
                            }

                        case TiposDeControl.eBuscador:
                            {
                                d.Control = ConfigurarTextBoxBuscador(d);
                                break;
                            }

                        case TiposDeControl.eTextBoxMemo:
                            {
                                d.Control = ConfigurarTextBoxMemo(d);
                                break;
                            }

                        case TiposDeControl.eFecha:
                            {
                                d.Control = ConfigurarDatePicker(d);
                                break;
                            }

                        case TiposDeControl.eHora:
                            {
                                d.Control = ConfigurarTimePicker(d);
                                break;
                            }

                        case TiposDeControl.eCheckBox:
                            {
                                d.Control = ConfigurarCheckBox(d);
                                break;
                            }

                        case TiposDeControl.eNumerico:
                            {
                                d.Control = ConfigurarTextBoxNumerico(d);
                                break;
                            }

                        case TiposDeControl.eAnos:
                            {
                                d.Control = ConfigurarYearPicker(d);
                                break;
                            }

                        case TiposDeControl.eMeses:
                            {
                                d.Control = ConfigurarMonthPicker(d);
                                break;
                            }

                        case TiposDeControl.eCUIT:
                            {
                                d.Control = ConfigurarTextBoxTextBoxTaxNumber(d);
                                break;
                            }

                        case TiposDeControl.eRadioButton:
                            {
                                d.Control = ConfigurarRadioButton(d);
                                break;
                            }

                        case TiposDeControl.eSubTitulo:
                            {
                                d.Control = ConfigurarSubTitulo(d);
                                break;
                            }

                        case TiposDeControl.eBoton:
                            {
                                d.Control = ConfigurarBoton(d);
                                break;
                            }

                        // Produces no new control and leaves d.Control as it was; on a first build
                        // it is null, so the item adds nothing. Types not listed in the switch
                        // also create nothing here.
                        case TiposDeControl.eLineaEnBlanco:
                            {                     
                                break;
                            }

                        case TiposDeControl.eUploadFilesControl:
                            {
                                d.Control = ConfigurarUploadFilesControl(d);
                                break;
                            }
                    }

                    if (d.Control != null)
                    {
                        // The break is placed on the control that ends the row, so the layout
                        // wraps after it.
                        if (MaxControlesPorFila != 0 && f == MaxControlesPorFila)
                        {
                            SetFlowBreak(d.Control, true);
                            f = 0;
                        }

                        Controls.Add(d.Control);

                        // Buttons keep their natural width; every other control shares the row
                        // width with the others through an equal fill weight.
                        if (d.TipoControl != TiposDeControl.eBoton)
                        {
                            SetFillWeight(d.Control, 1);
                        }

                        f++;


                        // Required items also get a RequiredValidationRule on the shared
                        // validator, apart from the checks in Validar.
                        if (d.AceptaNulos == false)
                        {
                            RequiredValidationRule br = new RequiredValidationRule();
                            br.InvalidMessage = "Debe ingresar un valor.";
                            validator.SetValidationRules(d.Control, br);

                        }
                    }
                }
            }

            // A filter panel is always editable. Setting Estado here runs HaceEditable(true),
            // which also focuses the first editable control. The Buscar and Limpiar tools are
            // added only when no Buscar tool exists yet, so rebuilding does not duplicate them.
            if (EsFilterPanel_)
            {
                Estado = EstadosPanel.eEditable;
                ShowHeader = true;
                if (Tools != null || Tools.Count > 0)
                {
                    ComponentTool? tool = Tools.FirstOrDefault(x => x.Name == "Buscar");
                    if (tool == null || string.IsNullOrEmpty(tool.Name))
                    {
                        Tools.Add("Buscar", "resource.wx/Wisej.Ext.BootstrapIcons/search.svg");
                        Tools.Add("Limpiar", "resource.wx/Wisej.Ext.MaterialDesign/backspace-arrow.svg");
                    }
                }
                else
                {
                    Tools.Add("Buscar", "resource.wx/Wisej.Ext.BootstrapIcons/search.svg");
                    Tools.Add("Limpiar", "resource.wx/Wisej.Ext.MaterialDesign/backspace-arrow.svg");

                }
            }
            else
            {
                // A normal panel drops the filter tools by key, so turning EsFilterPanel off and
                // rebuilding removes them.
                if (Tools.ContainsKey("Buscar"))
                {
                    Tools.RemoveByKey("Buscar");
                }
                
                if (Tools.ContainsKey("Limpiar"))
                {
                    Tools.RemoveByKey("Limpiar");
                }
                
            }
            
            Padding = new Padding(5);
            Visible = true;
            AutoSize = true;
            AutoSizeMode = AutoSizeMode.GrowAndShrink;
        }

        /// <summary>
        /// Clears values before adding, then lets the host set its own. Finder, date and label
        /// items keep their values; every other type is set to null. Required date and time items
        /// whose ValDateTime is still the default get the current time. A time item is first
        /// cleared and then, if required, set to now. NecesitoValorPorDefecto runs last for each
        /// item, so the host's value wins.
        /// </summary>
        public void SetearValoresPorDefecto()
        {
            foreach (DataItem i in Items)
            {
                if (i.TipoControl != TiposDeControl.eBuscador && i.TipoControl != TiposDeControl.eFecha && i.TipoControl != TiposDeControl.eLabel)
                {
                    i.Valor = null;
                }

                if (i.TipoControl == TiposDeControl.eFecha | i.TipoControl == TiposDeControl.eHora)
                {
                    if (i.AceptaNulos == false)
                    {
                        if (i.ValDateTime == default)
                        {
                            i.Valor = System.DateTime.Now;
                        }
                    }
                }

                NecesitoValorPorDefecto?.Invoke(i);
            }
        }

        /// <summary>
        /// Stops at the first invalid field, which HayErrores has already reported and focused;
        /// otherwise the host receives the current filters.
        /// </summary>
        public void Filtrar()
        {
            if (HayErrores())
            {
                return;
            }

            Consultar?.Invoke(Filtros);
        }

        /// <summary>
        /// Resets only items the user could have filled: each one with a control that is visible,
        /// optional and not read-only. Required and read-only items keep their values. A finder has
        /// its text emptied and its helper's selection reset; other items get a null value. Tildar
        /// then unchecks any companion check. An exception on one item ends the loop and leaves the
        /// later items unchanged.
        /// </summary>
        public void Limpiar()
        {
            try
            {
                foreach (DataItem i in Items)
                {
                    if (i.Control != null && i.TipoControl != TiposDeControl.eEspacioBlanco && i.Oculto == false && i.AceptaNulos == true && i.SoloLectura != true)
                    {
                        if (i.TipoControl == TiposDeControl.eBuscador)
                        {
                            ((TextBoxFinder)i.Control).Text = string.Empty;
                            ((TextBoxFinder)i.Control).BH?.Selecciona(null);
                        }
                        else
                        {
                            i.Valor = null;
                        }

                        Tildar(i, false);
                    }
                }
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Focuses the first item in Items order that has a control, is not read-only and is not
        /// hidden; if none qualifies, focus does not move.
        /// </summary>
        public void TomarFoco()
        {
            foreach (DataItem i in Items)
            {
                if (i.Control != null && i.SoloLectura == false & i.Oculto == false)
                {
                    i.Control.Focus();
                    return;
                }
            }
        }

        /// <summary>
        /// An empty message clears the control's error; items without a control are ignored.
        /// </summary>
        public void SetError(DataItem d, string sError)
        {
            if (d.Control != null)
            {
                ep.SetError(d.Control, sError);
            }
        }

        /// <summary>
        /// Gives the host the finder's current helper and stores whatever comes back, which may be
        /// the same object, a replacement or null. The item's control must be a TextBoxFinder.
        /// </summary>
        public void RecargarBuscadorHelper(DataItem i)
        {

            IBuscadorHelper bh = ((TextBoxFinder)i.Control).BH;
            NecesitoBuscadorHelper?.Invoke(i, ref bh);

            ((TextBoxFinder)i.Control).BH = bh;
        }

        /// <summary>
        /// Lets the host fill the combo again; unlike ConfigurarComboBox, the result is not sorted
        /// here.
        /// </summary>
        public void RecargarComboBox(DataItem i)
        {
            ComboBox cbo;
            cbo = (ComboBox)i.Control;
            NecesitoComboBox?.Invoke(i, ref cbo);
        }

        /// <summary>
        /// Copies one grid row into the items; a null row or a row whose Index is -1 is ignored. An
        /// item with a matching column either takes the cell value or, for manually bound finders
        /// and eCategoriasMeLi items while in eConsulta, is passed to EnlazaDato. An item without a
        /// matching column always goes to EnlazaDato.
        /// </summary>
        public void EnlazarDatos(DataGridViewRow row)
        { 
            if (row != null)
            {
                if (row.Index != -1)
                {
                    foreach (DataItem d in Items)
                    {
                        if (row.DataGridView.Columns.Contains(d.Nombre) == true)
                        {
                            if (conEnlaceManualDeBuscadores == true && Estado == EstadosPanel.eConsulta && d.TipoControl == TiposDeControl.eBuscador)
                            {
                                EnlazaDato?.Invoke(d);
                            }
                            else if (Estado == EstadosPanel.eConsulta && d.TipoControl == TiposDeControl.eCategoriasMeLi)
                            {
                                EnlazaDato?.Invoke(d);
                            }
                            else
                            {
                                // UsarPk is set before Valor is assigned, so finder and combo
                                // items are flagged before they receive the cell value.
                                d.UsarPk = d.TipoControl == TiposDeControl.eBuscador || d.TipoControl == TiposDeControl.eComboBox;
                                object o = row.Cells[d.Nombre].Value;
                                d.Valor = o;
                            }
                        }
                        else
                        {
                            EnlazaDato?.Invoke(d);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same binding for a DataRow, but without the eCategoriasMeLi case and without setting
        /// UsarPk.
        /// </summary>
        public void EnlazarDatos(DataRow row)
        {
            if (row != null)
            {
                foreach (DataItem d in Items)
                {
                    if (row.Table.Columns.Contains(d.Nombre) == true)
                    {

                        if (conEnlaceManualDeBuscadores == true && Estado == EstadosPanel.eConsulta && d.TipoControl == TiposDeControl.eBuscador)
                        {
                            EnlazaDato?.Invoke(d);
                        }
                        else
                        {
                            d.Valor = row[d.Nombre];
                        }
                    }
                    else
                    {
                        EnlazaDato?.Invoke(d);
                    }
                }
            }
        }

        /// <summary>
        /// Collects current values by name. A combo is included only when ValInt32 is non-zero; a
        /// numeric value is included even when it is 0; any other value is included when its text
        /// is non-empty. For example, a combo at 0 is left out, an amount of 0 is kept, and a blank
        /// text is dropped. Any exception, such as two items sharing a Nombre, returns null rather
        /// than a partial dictionary.
        /// </summary>
        public Dictionary<string, object>? ObtenerValores()
        {
            Dictionary<string, object> cp = new();
            try
            {
                foreach (DataItem d in Items)
                {
                    if (d.TipoControl == TiposDeControl.eComboBox)
                    {
                        if (d.ValInt32 != 0)
                        {
                            cp.Add(d.Nombre, d.ValInt32);
                        }
                    }
                    else if (d.Valor != null && d.Valor.IsNumeric())
                    {
                        cp.Add(d.Nombre, d.Valor);
                    }
                    else if (!string.IsNullOrEmpty(d.Valor?.ToString()))
                    {
                        cp.Add(d.Nombre, d.Valor);
                    }
                }
            }
            catch (Exception)
            {
                return null;
            }

            return cp;
        }

        /// <summary>
        /// Check boxes and labels only toggle their own visibility; a label item also blanks its
        /// Etiqueta, whether it is being hidden or shown. Other items also hide their caption
        /// label, taken from item.Label or found as "lbl" + Nombre. When neither exists, the
        /// visibility is set on a new detached Control, which has no effect on screen.
        /// </summary>
        public void Ocultar(DataItem item, bool oculto = true)
        {
            if (item.TipoControl != TiposDeControl.eEspacioBlanco)
            {
                if (item.TipoControl == TiposDeControl.eCheckBox)
                {
                    item.Control.Visible = !oculto;
                }
                else if (item.TipoControl == TiposDeControl.eLabel)
                {
                    item.Control.Visible = !oculto;
                    item.Etiqueta = "";
                }
                else
                {
                    Control lbl = new();
                    if (item.Label == null)
                    {
                        Control[] a = item.Control.Parent.Controls.Find("lbl" + item.Nombre, true);
                        if (a.Length > 0)
                            lbl = a[0];
                    }
                    else
                    {
                        lbl = item.Label;
                    }

                    lbl.Visible = !oculto;
                    item.Control.Visible = !oculto;
                }
            }
        }

        /// <summary>
        /// Etiqueta is always updated. Check-box and label items show the text on the control
        /// itself; any other item writes it to item.Label or to the first control named "lbl" +
        /// Nombre, which must exist under the control's parent.
        /// </summary>
        public void CambiarLabel(DataItem item, string sLabel)
        {
            if (item.TipoControl != TiposDeControl.eEspacioBlanco)
            {
                item.Etiqueta = sLabel;
                if (item.TipoControl == TiposDeControl.eCheckBox | item.TipoControl == TiposDeControl.eLabel)
                {
                    item.Control.Text = sLabel;
                    return;
                }

                Control lbl;
                if (item.Label == null)
                {
                    lbl = item.Control.Parent.Controls.Find("lbl" + item.Nombre, true).ElementAt(0);

                }
                else
                {
                    lbl = item.Label;
                }
                
                lbl.Text = sLabel;

            }
        }

        /// <summary>
        /// Validates every visible control in Items order and stops at the first one with error
        /// text. It shows that message in an alert for 5000 ms, focuses the control and returns
        /// true. In eConsulta Validar adds nothing, so only errors already on the provider count.
        /// </summary>
        public bool HayErrores()
        {
            foreach (var item in Items)
            {
                if (item.Control != null)
                {
                    if (item.Control.Visible == true)
                    {
                        // The control itself is passed as sender because Validar casts sender to
                        // the concrete control type for several checks.
                        Validar(item.Control, new EventArgs());
                        string e = ep.GetError(item.Control);
                        if (!string.IsNullOrEmpty(e))
                        {
                            Wisej.Web.AlertBox.Show("Verifique el valor ingresado en " + item.Etiqueta + "\n\r" + e, Wisej.Web.MessageBoxIcon.Error, null, System.Drawing.ContentAlignment.BottomRight, 5000, null, null, true);
                            item.Control.Focus();
                            return true;
                        }
                    }
                }
            }
            return false;
        }

        /// <summary>
        /// Checks or unchecks the companion "chk" + Nombre box and then applies the same item
        /// update as a user click, through Marcar.
        /// </summary>
        public void MarcarItem(DataItem d, bool IsChecked = true)
        {
            if (d != null)
            {
                CheckBox chklbl = d.Control.Parent.Controls.Find("chk" + d.Nombre, true).FirstOrDefault() as CheckBox;
                if (chklbl != null)
                {
                    chklbl.Checked = IsChecked;

                    // Marcar is called only when a checkbox was found.
                    Marcar(chklbl, new EventArgs());
                }
            }
        }

        /// <summary>
        /// A check tagged "label" is a companion whose name is "chk" + Nombre, so the
        /// three-character prefix is cut off ("chkFecha" gives "Fecha"). Any other check is named
        /// exactly after its item. Marcado is true only when the box is checked and not
        /// indeterminate. Unmarking clears the item's error, and HabilitoCampo lets the host enable
        /// or disable related fields.
        /// </summary>
        public void Marcar(object sender, EventArgs e)
        {
            var chk = (CheckBox)sender;
            DataItem d;
            if (FuncionesComunes.NNString(chk.Tag) == "label")
            {
                d = Items[((Control)chk).Name.Substring(3)];
            }
            else
            {
                d = Items[((Control)chk).Name];
            }

            d.Marcado = chk.Checked && chk.CheckState != CheckState.Indeterminate;

            if (d.Marcado == false)
            {
                SetError(d, "");
            }

            HabilitoCampo?.Invoke(d);
        }

        /// <summary>
        /// Clears every item's error, then switches each control between view and edit mode by
        /// type. Text, memo and check-box items marked SoloLectura are left as built. Numeric,
        /// voucher and ledger items OR their own flag in; for example e = true with SoloLectura =
        /// true gives !true | true, which is read-only. Combo, finder, radio, date, time, year,
        /// month and CUIT items follow e alone. When editable, focus moves to the first editable
        /// item.
        /// </summary>
        private void HaceEditable(bool e)
        {
            foreach (DataItem d in Items)
            {
                SetError(d, "");

                switch (d.TipoControl)
                {
                    case TiposDeControl.eComboBox:
                        ((ComboBox)d.Control).Enabled = e;
                        break;
                    case TiposDeControl.eTextBox:
                    case TiposDeControl.eTextBoxClave:
                        {
                            TextBox cp = (TextBox)d.Control;
                            if (d.SoloLectura == false)
                            {
                                cp.ReadOnly = !e;
                            }

                            break;
                        }

                    case TiposDeControl.eBuscador:
                        {
                            ((TextBoxFinder)d.Control).SoloLectura = !e;
                            break;
                        }

                    case TiposDeControl.eTextBoxMemo:
                        {
                            TextBoxMemo cp = (TextBoxMemo)d.Control;
                            if (d.SoloLectura == false)
                            {
                                cp.SoloLectura = !e;
                            }

                            break;
                        }

                    case TiposDeControl.eCheckBox:
                        {
                            CheckBox cp = (CheckBox)d.Control;
                            if (d.SoloLectura == false)
                            {
                                cp.Enabled = e;
                            }

                            break;
                        }

                    case TiposDeControl.eRadioButton:
                        {
                            ((RadioButton)d.Control).Enabled = e;
                            break;
                        }

                    case TiposDeControl.eFecha:
                        {
                            ((TextBoxDate)d.Control).Enabled = e;
                            break;
                        }

                    case TiposDeControl.eHora:
                        {
                            ((DateTimePicker)d.Control).Enabled = e;
                            break;
                        }

                    case TiposDeControl.eNumerico:
                        {
                            ((TextBoxNumber)d.Control).SoloLectura = !e | d.SoloLectura;
                            break;
                        }

                    case TiposDeControl.eNumeroCompro:
                        {
                            ((TextBoxVoucherNumber)(d.Control)).SoloLectura = !e | d.SoloLectura;
                            break;
                        }

                    case TiposDeControl.eNroCuenta:
                        {
                            ((TextBoxLedger)(d.Control)).SoloLectura = !e | d.SoloLectura;
                            break;
                        }

                    case TiposDeControl.eAnos:
                        {
                            ((CboAno)d.Control).Enabled = e;
                            break;
                        }
                    case TiposDeControl.eMeses:
                        {
                            ((CboMeses)d.Control).Enabled = e;
                            break;
                        }
                    case TiposDeControl.eCUIT:
                        {
                            ((TextBoxTaxNumber)d.Control).SoloLectura = !e;
                            break;
                        }
                }
            }

            if (e == true)
            {
                TomarFoco();
            }
        }

        /// <summary>
        /// The button's Name is the item's Nombre, which Btn_Click reports through btnClicked.
        /// </summary>
        private Control ConfigurarBoton(DataItem item)
        {
            ButtomModel cmd = new ButtomModel();
            cmd.Name = item.Nombre;
            cmd.Text = item.Etiqueta;
            cmd.AutoSize = true;
            cmd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            item.Control = cmd;
            cmd.Click += Btn_Click;
            return cmd;
        }

        /// <summary>
        /// Fired by the Clear tool that ConfigurarComboBox adds to optional combos; the arguments
        /// pass through unchanged.
        /// </summary>
        private void Tool_Clicked(object sender, ToolClickEventArgs t)
        {

            if (t != null)
            {
                ToolClicked?.Invoke(t);
            }
        }

        private void Btn_Click(object sender, EventArgs e)
        {
            ButtomModel? b = (ButtomModel)sender;
            btnClicked?.Invoke(b.Name);
        }

        /// <summary>
        /// The subtitle is named "lbl" + Nombre, so lookups by that name in Ocultar, CambiarLabel
        /// and SetLabel find the subtitle itself.
        /// </summary>
        private Control ConfigurarSubTitulo(DataItem item)
        {
            Label lbl = new Label();
            lbl.Name = "lbl" + item.Nombre;
            lbl.Text = item.Etiqueta;
            lbl.AutoSize = true;
            lbl.Anchor = AnchorStyles.Left;
            lbl.Margin = new Padding(0, 15, 0, 15);



            item.Control = lbl;
            return lbl;
        }

        /// <summary>
        /// The text box is read-only in eConsulta or when the item is read-only, and is
        /// right-aligned for the "C2" format. On a filter panel it gets a clear tool. RowSpan above
        /// 1 makes it multiline, and a positive LargoMaximo sets MaxLength (otherwise MaxLength is
        /// 0). Validation runs on Validated, and Enter moves focus through Key_Up.
        /// </summary>
        private Control ConfigurarTextBox(DataItem item)
        {
            TextBoxModel t = new()
            {
                Name = item.Nombre,
                Anchor = AnchorStyles.Left | AnchorStyles.Right,
                Visible = item.Oculto == false,
                ReadOnly = Estado == EstadosPanel.eConsulta || item.SoloLectura,
                LabelText = item.Etiqueta
            };

            if (item.Formato == "C2")
            {

                t.TextAlign = Wisej.Web.HorizontalAlignment.Right;
            }

            if (EsFilterPanel)
            {
                t.Tools.Add("clear", "resource.wx/Wisej.Ext.MaterialDesign/clear-button.svg");
                t.ToolClick += Txt_ToolClick;
            }

            if (item.TipoControl == TiposDeControl.eTextBoxClave)
            {
                t.PasswordChar = '*';
            }
            
            if (item.RowSpan > 1)
            {
                t.Multiline = true;
                t.AutoSize = true;
                t.ScrollBars = ScrollBars.Vertical;
            }

            if (item.LargoMaximo > 0)
            {
                t.MaxLength = item.LargoMaximo;
            }
            else
            {
                t.MaxLength = 0;
            }

            switch (item.Presentacion)
            {
                case TiposDePresentacion.eNormal:
                    {
                        break;
                    }

                case TiposDePresentacion.eBold:
                    {
                        break;
                    }
            }

            item.Control = t;
            t.Validated += Validar;
            t.KeyUp += Key_Up;

            return t;
        }

        /// <summary>
        /// Only the clear tool is added to these boxes, so any tool click empties the text.
        /// </summary>
        private void Txt_ToolClick(object sender, Wisej.Web.ToolClickEventArgs e)
        {
            TextBoxModel? t = (TextBoxModel)sender;
            t.Text = "";
        }

        private void Key_Up(object sender, Wisej.Web.KeyEventArgs e)
        {
            if (e.KeyCode == Wisej.Web.Keys.Return)
            {
                SelectNextControl(sender as Control, true, true, true, true);
            }

        }

        /// <summary>
        /// Formato is used as the allowed file types; the size is fixed at 200 by 30 through equal
        /// minimum and maximum sizes.
        /// </summary>
        private Control ConfigurarUploadFilesControl(DataItem item)
        {

            Wisej.Web.Upload t = new()
            {
                Name = item.Nombre,
                Anchor = AnchorStyles.Left | AnchorStyles.Right,
                Visible = true,
                Text = item.Etiqueta,
                AllowedFileTypes = item.Formato,
                MaximumSize = new(200, 30),
                MinimumSize = new(200, 30),
                Size = new System.Drawing.Size(200, 30),
            };

            t.Uploaded += new Wisej.Web.UploadedEventHandler(Upload_Uploaded);

            return t;
        }

        /// <summary>
        /// Reads only files whose content type is text/plain and whose name ends in .txt, ignoring
        /// case. When several match, content holds the last one read; for example, uploading a.txt
        /// and then b.txt passes b.txt's text. The event is raised even when nothing matched, with
        /// an empty string.
        /// </summary>
        private void Upload_Uploaded(object? sender, Wisej.Web.UploadedEventArgs e)
        {
            Wisej.Web.Upload control = (Wisej.Web.Upload)sender;
            string content = "";
            // Process all uploaded files.
            for (int i = 0; i < e.Files.Count; i++)
            {
                HttpPostedFile httpPostedFile = e.Files[i];

                if (httpPostedFile.ContentType == "text/plain" &&
                    httpPostedFile.FileName.EndsWith(".txt", StringComparison.OrdinalIgnoreCase))
                {
                    using (StreamReader reader = new StreamReader(httpPostedFile.InputStream))
                    {
                        content = reader.ReadToEnd();
                    }
                }
            }

            UploadControlUploated?.Invoke(control, content);



            
        }

        /// <summary>
        /// The finder is read-only in eConsulta. Validar is appended to the finder's existing
        /// Validar delegate with Delegate.Combine rather than replacing it. The host supplies the
        /// lookup helper through NecesitoBuscadorHelper. Enter, Leave, button and return-from-ABM
        /// hooks are wired only when a helper exists, and the button is shown only when the
        /// helper's UseCaseABM is non-empty.
        /// </summary>
        private Control ConfigurarTextBoxBuscador(DataItem item)
        {
            TextBoxFinder t = new TextBoxFinder
            {
                Name = item.Nombre,
                SoloLectura = Estado == EstadosPanel.eConsulta,
                Visible = item.Oculto == false,
            };
            t.Label.Text = item.Etiqueta;
            item.Control = t;

            t.Validar = (Action<object, EventArgs>)Delegate.Combine(t.Validar, new Action<object, EventArgs>(Validar));
            IBuscadorHelper bh = t.BH;
            NecesitoBuscadorHelper?.Invoke(item, ref bh);
            t.BH = bh;
            t.PH = PH;
            if (t.BH != null)
            {
                t.MuestraBoton = t.BH.UseCaseABM != "";
                t.PresionoEnter = (Action<object, EventArgs>)Delegate.Combine(t.PresionoEnter, new Action<object, EventArgs>(BuscadorPresionoEnter));
                t.Leave += Salgo;
                t.PresionoBoton = (Action<object, EventArgs>)Delegate.Combine(t.PresionoBoton, new Action<object, EventArgs>(BuscadorPresionoBoton));
                t.VolvioDelABM = (Action<TextBoxFinder, string>)Delegate.Combine(t.VolvioDelABM, new Action<TextBoxFinder, string>(BuscadorVolvioDelABM));

            }

            return t;
        }

        /// <summary>
        /// LargoMaximo is applied only when non-zero; RowSpan above 1 makes the memo multiline.
        /// Validation and leave hooks are combined the same way as for finders.
        /// </summary>
        private Control ConfigurarTextBoxMemo(DataItem item)
        {
            TextBoxMemo t = new TextBoxMemo
            {
                Name = item.Nombre,
                SoloLectura = Estado == EstadosPanel.eConsulta || item.SoloLectura,
                Visible = item.Oculto == false,
            };

            if (item.LargoMaximo != 0)
            {
                t.LargoMaximo = item.LargoMaximo;
            }

            item.Control = t;

            if (item.RowSpan > 1)
            {
                t.MultiLine = true;
            }
            else
            {
                t.MultiLine = false;
            }

            t.Validar = (Action<object, EventArgs>)Delegate.Combine(t.Validar, new Action<object, EventArgs>(Validar));
            t.Leave += Salgo;

            return t;
        }

        /// <summary>
        /// Read-only comes only from item.SoloLectura here, not from Estado; HaceEditable later
        /// applies the panel state. Both the value and its label use a 20-point bold font from the
        /// panel's family.
        /// </summary>
        private Control ConfigurarTextBoxNumerico(DataItem item)
        {
            TextBoxNumber t =
                new TextBoxNumber
                {
                    Name = item.Nombre,
                    SoloLectura = item.SoloLectura,
                    Visible = item.Oculto == false,
                    LabelText = item.Etiqueta,
                    MinimumSize = new (100, 40)
                };

             t.Font = new System.Drawing.Font(Font.FontFamily, 20, System.Drawing.FontStyle.Bold);
            t.Label.Font = new System.Drawing.Font(Font.FontFamily, 20, System.Drawing.FontStyle.Bold);
            t.Presentacion = item.Presentacion;
            item.Control = t;

            t.Validar = (Action<object, EventArgs>)Delegate.Combine(t.Validar, new Action<object, EventArgs>(Validar));
            t.Leave += Salgo;

            return t;
        }

        /// <summary>
        /// Read-only comes from Estado alone; Validar is combined into the control's own delegate
        /// so the EsValido check in Validar runs.
        /// </summary>
        private Control ConfigurarTextBoxTextBoxTaxNumber(DataItem item)
        {
            TextBoxTaxNumber t =
              new TextBoxTaxNumber
              {
                  Name = item.Nombre,
                  SoloLectura = Estado == EstadosPanel.eConsulta,
                  Visible = item.Oculto == false,
              };

            item.Control = t;
            t.Validar = (Action<object, EventArgs>)Delegate.Combine(t.Validar, new Action<object, EventArgs>(Validar));

            return t;
        }

        /// <summary>
        /// Read-only when the panel is in eConsulta or the item is read-only; validation runs
        /// through the Validated event.
        /// </summary>
        private Control ConfigurarTextBoxTextBoxVoucherNumber(DataItem item)
        {
            TextBoxVoucherNumber t =
                new TextBoxVoucherNumber
                {
                    Name = item.Nombre,
                    SoloLectura = Estado == EstadosPanel.eConsulta || item.SoloLectura,
                    Visible = item.Oculto == false,
                };

            item.Control = t;
            t.Validated += Validar;

            return t;
        }

        private Control ConfigurarTextBoxTextBoxLedger(DataItem item)
        {
            TextBoxLedger t =
                new TextBoxLedger
                {
                    Name = item.Nombre,
                    SoloLectura = Estado == EstadosPanel.eConsulta || item.SoloLectura,
                    Visible = item.Oculto == false,
                };

            item.Control = t;
            t.Validated += Validar;
            return t;
        }

        /// <summary>
        /// Optional items get a Clear tool whose clicks reach ToolClicked. The combo is disabled in
        /// eConsulta or when the item is read-only. The host fills it through NecesitoComboBox. A
        /// DataTable source is re-sorted by its display column and rebound, keeping the display and
        /// value members; for example, rows "Zona" and "Alfa" come back as "Alfa", "Zona". A combo
        /// filled with plain items is sorted and set to its first entry instead.
        /// </summary>
        private ComboBox ConfigurarComboBox(DataItem item)
        {
            ComboBoxModel cbo = new ComboBoxModel();
            cbo.Name = item.Nombre;
            cbo.Visible = item.Oculto == false;
            cbo.LabelText = item.Etiqueta;
            cbo.ReadOnly = item.SoloLectura;

            if (item.AceptaNulos)
            {
                cbo.Tools.Add("Clear", "resource.wx/Wisej.Ext.MaterialDesign/clear-button.svg");
                cbo.ToolClick += Tool_Clicked;
            }

            if (Estado == EstadosPanel.eConsulta || item.SoloLectura == true)
            {
                cbo.Enabled = false;
            }
            else
            {
                cbo.Enabled = true;
            }

            item.Control = cbo;
            cbo.Validated += Validar;

            ComboBox cbo2 = cbo;
            NecesitoComboBox?.Invoke(item, ref cbo2);

            DataTable t = cbo.DataSource as DataTable;
            if (t != null && t.Rows.Count > 0)
            {
                string
                    Display = cbo.DisplayMember,
                    Value = cbo.ValueMember;

                // DataSource is reset first so the sorted copy rebinds, and the saved member names
                // are assigned again afterwards.
                cbo.DataSource = null;
                cbo.DataSource = t.Select("", Display).CopyToDataTable();
                cbo.DisplayMember = Display;
                cbo.ValueMember = Value;
            }
            else if (cbo.DataSource == null && cbo.Items != null && cbo.Items.Count > 0)
            {
                cbo.Sorted = true;
                cbo.SelectedIndex = 0;
            }

            cbo.SelectedValueChanged += CambioCombo;
            
            return cbo;
        }

        /// <summary>
        /// The check box is enabled only outside eConsulta and when the item is not read-only.
        /// </summary>
        private Control ConfigurarCheckBox(DataItem item)
        {
            CheckBoxModel chk = new CheckBoxModel();
            chk.Name = item.Nombre;
            chk.Text = item.Etiqueta;

            chk.Enabled = Estado != EstadosPanel.eConsulta & !item.SoloLectura;
            chk.Visible = item.Oculto == false;

            item.Control = chk;
            chk.CheckedChanged += CheckedChanged;

            return chk;
        }

        /// <summary>
        /// Unlike the check box, a radio button ignores SoloLectura and follows only the panel
        /// state.
        /// </summary>
        private Control ConfigurarRadioButton(DataItem item)
        {
            RadioButton chk = new RadioButton();
            chk.Name = item.Nombre;
            chk.Text = item.Etiqueta;

            chk.Enabled = Estado != EstadosPanel.eConsulta;
            chk.Visible = item.Oculto == false;

            chk.Anchor = AnchorStyles.Left | AnchorStyles.Right;
            chk.MinimumSize = new System.Drawing.Size(100, 40);
            chk.MaximumSize = new System.Drawing.Size(400, 40);

            item.Control = chk;
            chk.CheckedChanged += CheckedChanged;

            return chk;
        }

        /// <summary>
        /// AceptaNulos is passed to the date box, and the box is enabled only outside eConsulta.
        /// </summary>
        private Control ConfigurarDatePicker(DataItem item)
        {
            TextBoxDate dtp = new TextBoxDate
            {
                Name = item.Nombre,
                Enabled = Estado != EstadosPanel.eConsulta,
                Visible = item.Oculto == false,
                AceptaNulos = item.AceptaNulos,
                LabelText = item.Etiqueta,
            };

            item.Control = dtp;
            dtp.Validated += Validar;
            
            return dtp;
        }

        /// <summary>
        /// The time picker shows its check box only for optional items, so a required time always
        /// holds a value.
        /// </summary>
        private Control ConfigurarTimePicker(DataItem item)
        {
            DateTimePicker dtp = new DateTimePicker
            {
                Name = item.Nombre,
                Enabled = Estado != EstadosPanel.eConsulta,
                Visible = item.Oculto == false,
                Format = DateTimePickerFormat.Time,
                CustomFormat = "HH:mm:ss",
                MinDate = FuncionesComunes.NNDateTime("01/01/1753 00:00:00"),
                ShowCheckBox = item.AceptaNulos,
                MinimumSize = new(100, 40),
                MaximumSize = new(400, 40)
            };

            item.Control = dtp;
            dtp.Validated += Validar;
           
            return dtp;
        }




        /// <summary>
        /// Year and month pickers have no validation hook, so Validar never runs for them through
        /// events.
        /// </summary>
        private Control ConfigurarYearPicker(DataItem item)
        {
            CboAno cboAño =
              new CboAno
              {
                  Name = item.Nombre,
                  Enabled = Estado != EstadosPanel.eConsulta,
                  Visible = item.Oculto == false,
              };

            item.Control = cboAño;

            return cboAño;
        }

        private Control ConfigurarMonthPicker(DataItem item)
        {
            CboMeses cboMeses =
             new CboMeses
             {
                 Name = item.Nombre,
                 Enabled = Estado != EstadosPanel.eConsulta,
                 Visible = item.Oculto == false,
             };

            item.Control = cboMeses;

            return cboMeses;
        }

        /// <summary>
        /// Enables or disables the control and its companion "chk" + Nombre box; disabling also
        /// unchecks that box. The companion lookup goes through d.Control.Parent, so the item needs
        /// a control placed in the panel.
        /// </summary>
        public void Habilitar(DataItem d, bool habilita = true)
        {
            if (d != null)
            {
                if (d.Control != null)
                {
                    d.Control.Enabled = habilita;
                }


                // busco la casilla de chequeo de habilitar
                CheckBox? chk = d.Control.Parent.Controls.Find("chk" + d.Nombre, true).FirstOrDefault() as CheckBox;
                if (chk != null)
                {
                    chk.Enabled = habilita;
                    if (habilita == false)
                    {
                        chk.Checked = false;
                    }
                }
            }
        }

        /// <summary>
        /// The text goes to the companion check box when one exists, otherwise to the "lbl" +
        /// Nombre label. It is also set as LabelText on a TextBoxFinder named exactly Nombre. Every
        /// lookup searches under the parent of the item's control.
        /// </summary>
        public void SetLabel(DataItem d, string txt)
        {
            if (d != null)
            {


                // busco la casilla de chequeo de habilitar
                CheckBox? chklbl = d.Control.Parent.Controls.Find("chk" + d.Nombre, true).FirstOrDefault() as CheckBox;
                if (chklbl != null)
                {
                    chklbl.Text = txt;
                }
                else
                {
                    Label? lbl = d.Control.Parent.Controls.Find("lbl" + d.Nombre, true).FirstOrDefault() as Label;
                    if (lbl != null)
                    {
                        lbl.Text = txt;
                    }
                }

                TextBoxFinder? trl = d.Control.Parent.Controls.Find(d.Nombre, true).FirstOrDefault() as TextBoxFinder;
                if (trl != null)
                {
                    trl.LabelText = txt;
                }
            }
        }

    }
}
