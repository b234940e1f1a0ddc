/*
 * A search box backed by the IBuscadorHelper in BH, which must be assigned before use. Enter or
 * the search tool button runs Buscar. If BH accepts the typed text, the box shows BH.Seleccionado
 * and PresionoEnter fires; otherwise a PopUpFinder opens from the box, with a grid built from
 * BH.Campos and BH.Dt. Leaving the box with empty text clears the helper's selection, and leaving
 * it with text marks it validated.
 */
using System;
using Comunes;
using BaseControls;
using Wisej.Web;

namespace BaseControls
{
    public class TextBoxFinder : TextBoxModel
    {

        #region "Eventos"
        public TextBoxFinder() : base()
        {

            var btn = new Wisej.Web.ComponentTool();
            btn.ImageSource = "icon-search";
            btn.Name = "btnFind";
            this.Tools.Add(btn);

            this.Watermark = "Buscar aqui...";

            this.ToolClick += TextBoxFinder_ToolClick; ;
            this.KeyUp += TextBoxFinder_KeyUp;
            this.Leave += TextBoxFinder_Leave;
        }

        private void TextBoxFinder_Leave(object sender, EventArgs e)
        {
            // Only the exact empty string counts as empty. Text made of spaces is marked validated
            // without BH checking it.
            if (this.Text.Equals(String.Empty))
                BH.Selecciona(null);
            else
                this.EstaValidado = true;
        }

        private void TextBoxFinder_ToolClick(object sender, ToolClickEventArgs e)
        {
            Buscar();
        }

        private void TextBoxFinder_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                Buscar();
            }
        }

        public void Buscar()
        {
            // Exceptions from BH or from building the popup are shown in a message box instead of
            // propagating.
            try
            {

                if (BH.ValidaTexto(this.Text))
                {
                    this.Text = BH.Seleccionado;

                    PresionoEnter?.Invoke(this, EventArgs.Empty);
                }
                else
                {
                    PopUpFinder p = new PopUpFinder()
                    {
                        TextBoxFinderReference = this,
                    };
                    p.DG.Items.ImportFromColumns(BH.Campos);
                    p.DG.DSource = BH.Dt;
                    p.DG.SetearGrilla();
                    p.Width = (int)BH.Ancho;

                    p.ShowPopup(this);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        #endregion

        public Comunes.IBuscadorHelper BH { get; set; }
        public Comunes.IParametrosHelper PH { get; set; }
        public bool EstaValidado { get; internal set; }
        /// <summary>
        /// Hides TextBoxModel.SoloLectura, so setting it through a TextBoxFinder reference does not
        /// change ReadOnly.
        /// </summary>
        public new bool SoloLectura { get; internal set; }
        public Action<Object, EventArgs> Validar { get; internal set; }
        public bool MuestraBoton { get; internal set; }
        public Action<Object, EventArgs> PresionoEnter { get; internal set; }
        public Action<Object, EventArgs> PresionoBoton { get; internal set; }
        public Action<TextBoxFinder, string> VolvioDelABM { get; internal set; }
    }
}
