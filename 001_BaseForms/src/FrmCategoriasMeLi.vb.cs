/*
 * Lets the user browse a category tree fetched through MeLiHelper and pick a leaf category. On
 * load it builds two read-only fields in the data panel, asks for suggested categories for
 * NombreArticulo, and then fills the top level of the tree. Selecting a node fetches that
 * category's detail, then shows its image, id and name. Double-clicking a node fetches its
 * children; when there are none, the node is stored in catSel, DialogResult is set to OK and the
 * form closes. Every handler relies on each node's Name holding the category id and its Text
 * holding the name.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using SylaVel;
using SylaVel.ModelObjects;
using BaseForms.My.Resources;

namespace BaseForms
{
    public partial class FrmCategoriasMeLi
    {
        /// <summary>
        /// Load runs when the form is shown, so a caller that sets NombreArticulo between
        /// construction and ShowDialog has it in place for the suggestion lookup.
        /// </summary>
        public FrmCategoriasMeLi()
        {
            Load += new EventHandler(FrmCategoriasMeLi_Load);
            InitializeComponent();
        }

        /// <summary>
        /// Assigned only when a leaf is double-clicked, so callers should read it only after a
        /// DialogResult of OK.
        /// </summary>
        public MeLiCategory catSel;
        private readonly List<MeLiCategory> lsCategorias;
        private List<MeLiDomain> lsDominiosSugeridos;
        private BEServicioMeLi MeLiHelper;

        public string NombreArticulo { get; set; }

        private void FrmCategoriasMeLi_Load(object sender, EventArgs e)
        {
            // Every later service call goes through MeLiHelper, so it is created before the panel
            // fields and lookups.
            MeLiHelper = new BEServicioMeLi(Ent);

            DP.items.Add("CATML", "Id Categoria", TiposDeControl.eTextBox).SoloLectura = true;
            DP.items.Add("NCATML", "Categoria", TiposDeControl.eTextBox).SoloLectura = true;
            // Controls are rebuilt after both items are added; AfterSelect later writes to these
            // same keys.
            DP.ReCrearControles();

            // Each lookup catches its own errors, so a failed suggestion lookup still lets the
            // base tree load.
            ObtenerCategoriasSugeridas();
            ObtenerCategoriasBase();
        }

        private void TvCategorias_DoubleClick(object sender, EventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;

            var nodo = tvCategorias.SelectedNode;

            // Children are fetched on every double-click; the node's existing children are
            // replaced by the fetched ones.
            var lsNodos = this.ObtenerSubCategorias(nodo.Name);

            // Null means the lookup failed and has already been reported, so the node stays as it
            // was and the form stays open.
            if (lsNodos == null)
            {
                this.Cursor = Cursors.Default;
                return;
            }

            // A non-empty list makes the node a branch; an empty list marks it as a leaf, and that
            // leaf becomes the selection.
            if (lsNodos.Count > 0)
            {
                nodo.Nodes.Clear();
                foreach (MeLiCategory r in lsNodos)
                {
                    // The id becomes the node key (Name), which later calls pass back to the
                    // service.
                    nodo.Nodes.Add(r.Id, r.Name);
                }
                nodo.Expand();
            }
            else
            {
                this.catSel = new MeLiCategory();
                catSel.Id = nodo.Name;
                catSel.Name = nodo.Text;

                // DialogResult is set before Close so that the caller's ShowDialog returns OK and
                // can read catSel.
                this.DialogResult = DialogResult.OK;
                this.Close();
            }

            this.Cursor = Cursors.Default;
        }

        private void TvCategorias_AfterSelect(object sender, TreeViewEventArgs e)
        {
            this.Cursor = Cursors.WaitCursor;

            try
            {
                var nodo = e.Node;
                var cat = MeLiHelper.ObtenerDetalleCategoria(nodo.Name);

                // Img holds raw image bytes; when it is null, the placeholder resource is shown
                // instead.
                if (cat.Img is object)
                {
                    var memStreamImg = new MemoryStream(cat.Img);
                    // The stream stays open because Image.FromStream needs it for as long as the
                    // image is used.
                    this.imgCategoria.Image = Image.FromStream(memStreamImg);
                }
                else
                {
                    this.imgCategoria.Image = Resources.sin_imagen;
                }

                var Item = DP.items;
                // The CATML field receives the id and NCATML the name.
                Item[D.CATML][false] = cat.Id;
                Item[D.NCATML][false] = cat.Name;
            }
            catch (Exception ex)
            {
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.MyProject.Application.Info.ProductName, null, D.SELECT_);
            }
            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        private void ObtenerCategoriasBase()
        {
            try
            {
                this.Cursor = Cursors.WaitCursor;
                List<MeLiCategory> lsMain = MeLiHelper.ObtenerCategoriasBase();

                // Only the roots are added here; deeper levels are loaded on demand when a node is
                // double-clicked.
                foreach (MeLiCategory r in lsMain)
                    tvCategorias.Nodes.Add(r.Id, r.Name);
            }
            catch (Exception ex)
            {
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.MyProject.Application.Info.ProductName, null, D.SELECT_);
            }

            finally
            {
                this.Cursor = Cursors.Default;
            }
        }

        private void ObtenerCategoriasSugeridas()
        {
            try
            {
                // NombreArticulo may still be null or empty here, because the text box shows its
                // warning and opens the form anyway.
                lsDominiosSugeridos = MeLiHelper.ObtenerCategoriasSugeridas(this.NombreArticulo);
            }
            catch (Exception ex)
            {
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.MyProject.Application.Info.ProductName, null, D.SELECT_);
            }
        }

        private List<MeLiCategory> ObtenerSubCategorias(string id)
        {
            // Null is returned when the call fails, so the double-click handler does not treat
            // the node as a leaf.
            var lsCategorias = new List<MeLiCategory>();

            try
            {
                lsCategorias = MeLiHelper.ObtenerSubCategorias(id);
            }
            catch (Exception ex)
            {
                MsgBox(ex.Message, MsgBoxStyle.Critical, My.MyProject.Application.Info.ProductName, null, D.SELECT_);
                return null;
            }
            return lsCategorias;
        }
    }
}
