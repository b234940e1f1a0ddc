/*
 * A self-hiding popup grid that lists search results and hands the chosen row back to a
 * TextBoxFinder. RefreshData runs the helper's search and loads the grid, and on load the first
 * row is selected. Enter or a double click passes the selected row to the finder's helper, copies
 * the chosen text into the box and raises its PresionoEnter, then closes and refocuses the box.
 * Escape closes without choosing.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using Wisej.Web;

namespace BaseControls
{
    public class PopUpFinder : UserPopup
    {
        private IContainer components;
        public DataGrid DG;

        public PopUpFinder()
        {
            InitializeComponent();

            AutoHide = true;
            // InitializeComponent must run first, because it creates DG before these handlers are
            // attached.
            DG.KeyUp += DG_KeyUp;

            DG.CellDoubleClick += DG_OnCellDoubleClick;
            Load += PopUpFinder_Load;
        }

        /// <summary>
        /// A finder for the helper's search, as an edited grid cell opens it.
        /// </summary>
        public PopUpFinder(Comunes.IBuscadorHelper bh) : this()
        {
            BH = bh;
        }

        public Comunes.IBuscadorHelper BH { get; set; }

        /// <summary>
        /// Name of the finder's layout file.
        /// </summary>
        public string XML_NOMBRE;

        /// <summary>
        /// The text searched for.
        /// </summary>
        public TextBox txtBuscador = new TextBox();

        /// <summary>
        /// Runs the helper's search for the text and shows what it found, as TextBoxFinder.Buscar
        /// does.
        /// </summary>
        public void RefreshData()
        {
            // Needs BH to be set. The grid's columns are built from BH.Campos before BH.Dt is
            // bound, and SetearGrilla is called last.
            BH.ValidaTexto(txtBuscador.Text);
            DG.Items.ImportFromColumns(BH.Campos);
            DG.DSource = BH.Dt;
            DG.SetearGrilla();
        }

        public TextBoxFinder TextBoxFinderReference { get; set; }

        public event EventHandler<bool> PopupResultChanged;

        public void PopUpFinder_Load(object sender, EventArgs e)
        {
            DG.Focus();
            DG.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            // Only a non-empty grid gets row 0 selected; with no rows, Enter closes without
            // choosing.
            if (DG.Rows.Count > 0)
            {
                DG.SeleccionarFila(0);
            }
        }

        private void DG_KeyUp(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                SeleccionarTexto();
            }
            if (e.KeyCode == Keys.Escape)
            {
                this.Close();
                if (TextBoxFinderReference != null) TextBoxFinderReference.Focus();
            }              
        }

        /// <summary>
        /// PopupResultChanged is raised with true even when SeleccionarTexto did nothing because no
        /// TextBoxFinder was set.
        /// </summary>
        private void DG_OnCellDoubleClick(object sender, DataGridViewCellEventArgs e)
        {
            SeleccionarTexto();

            //Retorna verdadero luego de que se aciona el evento para setear el resultado del popup y que pueda ser accedido en el evento
            PopupResultChanged?.Invoke(this, true);
        }

        private void SeleccionarTexto()
        {
            // Without a TextBoxFinderReference, nothing happens and the popup stays open.
            if (TextBoxFinderReference != null)
            {
                if (DG.Rows.Count > 0)
                {
                    // The finder's own helper, not this popup's BH, receives the selection.
                    TextBoxFinderReference.BH.Selecciona(DG.FilaSeleccionada);
                    TextBoxFinderReference.Text= TextBoxFinderReference.BH.Seleccionado;
                    TextBoxFinderReference.PresionoEnter?.Invoke(TextBoxFinderReference, EventArgs.Empty);
                }
                // Closes and refocuses the box even when there was no row to choose.
                this.Close();
                TextBoxFinderReference.Focus();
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
            this.DG = new DataGrid();
            ((ISupportInitialize)(this.DG)).BeginInit();
            this.SuspendLayout();
            // 
            // DG
            // 
            this.DG.Dock = DockStyle.Fill;
            this.DG.Name = "DG";
            this.DG.Size = new Size(553, 332);
            this.DG.TabIndex = 0;
            // 
            // PopUpFinder
            // 
            this.AutoScaleDimensions = new SizeF(7F, 19F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.Controls.Add(this.DG);
            this.Name = "PopUpFinder";
            this.Size = new Size(553, 332);
            ((ISupportInitialize)(this.DG)).EndInit();
            this.ResumeLayout(false);
        }
    }
}
