/*
 * A text box with a button that opens FrmCategoriasMeLi to pick a category, then keeps the chosen
 * id in CATML and the name in NCATML. Both a button click and the Enter key first check that the
 * server named by the servidorML resource answers, then open the form unless the box is read-only.
 * If the server does not answer, a message is shown instead. PresionoBoton is raised on both
 * paths: before the check for a click, and after the form closes for Enter.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Net;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using ComponentFactory.Krypton.Toolkit;
using BaseForms.My.Resources;

namespace BaseForms
{
    public partial class MeLiTextBox
    {
        public MeLiTextBox()
        {
            InitializeComponent();
        }

        private FrmCategoriasMeLi frm;

        #region Propiedades

        private string CATML_;
        public string CATML
        {
            get
            {
                return CATML_;
            }

            set
            {
                CATML_ = value;
            }
        }

        private string NCATML_;
        public string NCATML
        {
            get
            {
                return NCATML_;
            }

            set
            {
                NCATML_ = value;
                // Setting the name also updates the visible text, while setting CATML does not.
                txt.Text = value;
            }
        }

        /// <summary>
        /// Read-only mode stops the form from opening, but PresionoBoton is still raised.
        /// </summary>
        public bool SoloLectura
        {
            get
            {
                return txt.ReadOnly;
            }

            set
            {
                txt.ReadOnly = value;
            }
        }

        public string Texto
        {
            get
            {
                return txt.Text;
            }

            set
            {
                txt.Text = value;
            }
        }

        public string NombreArticulo { get; set; }

        public override Font Font
        {
            get
            {
                return base.Font;
            }

            set
            {
                base.Font = value;
                // The font goes to the inner text box both directly and through its common content
                // state.
                txt.Font = value;
                txt.StateCommon.Content.Font = value;
            }
        }

        #endregion

        #region Eventos

        public void Btn_Click(object sender, EventArgs e)
        {
            var pb = PresionoBoton;
            // Raised before the connection check, so handlers run even when the form ends up not
            // opening.
            pb?.Invoke(this, e);

            if (DisponeConexion())
            {
                if (!SoloLectura)
                {
                    AbrirForm();
                }
            }
            else
            {
                Interaction.MsgBox(Resources.FaltaMELI, MsgBoxStyle.Critical);
            }
        }

        private void Txt_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                if (DisponeConexion())
                {
                    if (!SoloLectura)
                    {
                        AbrirForm();
                    }
                }
                else
                {
                    Interaction.MsgBox(Resources.FaltaMELI, MsgBoxStyle.Critical);
                }

                // For Enter this runs after any dialog has closed, and the KeyEventArgs is passed
                // on as the event args.
                var eh = PresionoBoton;
                eh?.Invoke(this, e);
            }
        }

        #endregion

        #region Funciones Basicas

        private void AbrirForm()
        {
            // The message is only informational; the form still opens with an empty name.
            if (string.IsNullOrEmpty(this.NombreArticulo))
            {
                Interaction.MsgBox("No puede buscar categorias sugeridas sin ingresar un nombre de producto.", MsgBoxStyle.Information);
            }

            frm = new FrmCategoriasMeLi();
            frm.NombreArticulo = this.NombreArticulo;
            frm.ShowDialog();
            // Only an OK result copies catSel, and the form sets that result only for a
            // double-clicked leaf.
            if (frm.DialogResult == DialogResult.OK)
            {
                this.CATML = frm.catSel.Id;
                this.NCATML = frm.catSel.Name;
                txt.Text = this.NCATML;
            }
        }

        private bool DisponeConexion()
        {
            bool result;
            Uri myUri;

            // Each click or Enter costs one request to this URI. Any exception while getting the
            // response, such as a timeout or an error status, gives false, and a successful
            // response is closed at once.
            myUri = new Uri(Resources.servidorML);
            var objRequest = WebRequest.Create(myUri);
            try
            {
                objRequest.GetResponse().Close();
                objRequest = null;

                result = true;
            }
            catch (Exception ex)
            {
                objRequest = null;

                result = false;
            }

            return result;
        }

        #endregion
    }
}
