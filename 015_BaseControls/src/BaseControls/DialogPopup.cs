/*
 * A popup that carries a grid, two data panels, an option-button panel and a text box, and
 * prepares them when it loads. The constructor creates each control, maps an option-button index
 * to its DataItem and hooks the load step. On load it fills panel defaults, then overrides key
 * values from DPParams, then moves focus to the item named by ItemFocus. Option clicks are
 * re-raised through Bt_ClickEvent, and btnSalir or btnCancelar also close the popup.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Runtime.CompilerServices;
using Wisej.Web;
using static Comunes.Funciones;
using static Comunes.Varios;
using Color = System.Drawing.Color;

namespace BaseControls
{
    public class DialogPopup : UserPopup
    {
        public DataGrid DG;
        public DataFlowPanel DP;
        public DataFlowPanel FP;
        public TextBoxModel Tex;
        public DataFlowPanel BTOpciones;
        

        public string ItemFocus;
        public bool AceptarOnEnter;
        public bool CancelarOnEscape;
        public event Bt_ClickEventHander Bt_ClickEvent;
        public delegate void Bt_ClickEventHander(DataItem d);

        /// <summary>
        /// Follows the same lazy rule as Dialog.DPParams; the load step reads this backing field
        /// directly, so if it was never read or assigned, there are no overrides.
        /// </summary>
        private Dictionary<string, object> DPParams_;
        private bool NOtomarValPorDefecto_;

        private IContainer components;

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

        public DialogPopup()
        {
            InitializeComponent();

            // InitializeComponent adds nothing, so these checks always find null and create each
            // control here.
            if (DG == null)
            {
                DG = new DataGrid();
            }

            if (DP == null)
            {
                DP = new DataFlowPanel();
            }

            if (FP == null)
            {
                FP = new DataFlowPanel();
            }

            if(BTOpciones == null)
            {
                BTOpciones = new DataFlowPanel();
            }

            Tex = new TextBoxModel();            
            // The panel reports the clicked button's index n, which is turned into that DataItem
            // before Bt_HizoClick runs.
            BTOpciones.btnClicked += n => Bt_HizoClick(BTOpciones.Items[n]);
            Load += DialogPopup_Shown;
        }

        private void Bt_HizoClick(DataItem d)
        {
            // Raised first, so handlers run while the popup is still open.
            Bt_ClickEvent?.Invoke(d);
            var itemNombre = d.Nombre;

            switch (itemNombre)
            {
                case "btnSalir":
                case "btnCancelar":
                    {
                        this.Close();
                        break;
                    }
                default:
                    break;
            }
        }

        private void DialogPopup_Shown(object sender, EventArgs e)
        {
            // Defaults come first so that the DPParams loop below overwrites them;
            // DPNOTomarValPorDefecto skips this step.
            if (DP != null && DP.Items != null && !DPNOTomarValPorDefecto)
            {
                DP.SetearValoresPorDefecto();
            }

            if (DPParams_ != null && DPParams_.Keys.Count > 0)
            {
                foreach (var k in DPParams_.Keys)
                {
                    // Keys without a matching item are skipped. For example, {"Cod": 5} sets
                    // ValorPK of item Cod to 5 only if DP has that item.
                    if ((DP != null) && (DP.Items != null) && (DP.Items[k] != null))
                    {
                        DP.Items[k].ValorPK = DPParams_[k];
                    }
                }
            }

            // Focus goes to the named item only when the name is non-empty and both the item and
            // its control exist; otherwise the caret goes to the end of Tex.
            if ((ItemFocus != null) && (ItemFocus != string.Empty) && (DP.Items[ItemFocus] != null) &&
                 DP.Items[ItemFocus].Control != null)
            {
                if (DP.Items[ItemFocus].TipoControl == TiposDeControl.eTextBox)
                {
                    // The field Tex is replaced by the item's own text box, so later uses of Tex
                    // refer to that control.
                    Tex = (TextBoxModel)DP.Items[ItemFocus].Control;
                    Tex.Select(0, Tex.Text.Length);
                }
                else
                {
                    if (DP.Items[ItemFocus].TipoControl == TiposDeControl.eNumerico)
                    {
                        // This local Tex of the numeric type hides the field, which keeps its
                        // value.
                        TextBoxNumber Tex = (TextBoxNumber)DP.Items[ItemFocus].Control;
                        Tex.Select(0, Tex.Text.Length);
                        if (!Tex.Focused )
                            Tex.Focus();
                    }
                    else
                    {
                        DP.Items[ItemFocus].Control.Select();
                    }
                }
            }
            else
            {
                // A zero-length selection at Text.Length puts the caret after the last character.
                Tex.Select(Tex.Text.Length, 0);
            }
        }

        private void Dialog_KeyDown(object sender, KeyEventArgs e)
        {
            Keys key = e.KeyCode;

            switch (key)
            {
                case Keys.Escape:
                    break;

                default:
                    break;
            }
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
        }

    }
}
