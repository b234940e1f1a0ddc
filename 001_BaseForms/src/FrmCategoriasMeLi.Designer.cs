using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using SylaVel.ModelObjects;
using SylaVel;
using BaseForms;

namespace BaseForms
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated()]
    public partial class FrmCategoriasMeLi : FrmBase
    {
        private System.ComponentModel.IContainer components;

        [DebuggerNonUserCode()]
        protected override void Dispose(bool disposing)
        {
            if (disposing && components is object)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        [DebuggerStepThrough()]
        private void InitializeComponent()
        {
            TableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            tvCategorias = new System.Windows.Forms.TreeView();
            imgCategoria = new System.Windows.Forms.PictureBox();
            DP = new DataPanel();
            ((System.ComponentModel.ISupportInitialize)Panel1).BeginInit();
            Panel1.SuspendLayout();
            TableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)imgCategoria).BeginInit();
            SuspendLayout();
            // 
            // Panel1
            // 
            Panel1.Controls.Add(TableLayoutPanel1);
            Panel1.Size = new System.Drawing.Size(757, 641);
            Panel1.TabIndex = 0;
            // 
            // TableLayoutPanel1
            // 
            TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent;
            TableLayoutPanel1.ColumnCount = 2;
            TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250f));
            TableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100f));
            TableLayoutPanel1.Controls.Add(tvCategorias, 0, 0);
            TableLayoutPanel1.Controls.Add(imgCategoria, 1, 0);
            TableLayoutPanel1.Controls.Add(DP, 1, 1);
            TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            TableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            TableLayoutPanel1.Name = "TableLayoutPanel1";
            TableLayoutPanel1.RowCount = 2;
            TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100f));
            TableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100f));
            TableLayoutPanel1.Size = new System.Drawing.Size(757, 641);
            TableLayoutPanel1.TabIndex = 0;
            // 
            // tvCategorias
            // 
            tvCategorias.Dock = System.Windows.Forms.DockStyle.Fill;
            tvCategorias.Location = new System.Drawing.Point(3, 3);
            tvCategorias.Name = "tvCategorias";
            tvCategorias.PathSeparator = " ▸ ";
            TableLayoutPanel1.SetRowSpan(tvCategorias, 2);
            tvCategorias.Size = new System.Drawing.Size(244, 635);
            tvCategorias.TabIndex = 0;
            // 
            // imgCategoria
            // 
            imgCategoria.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
            imgCategoria.Dock = System.Windows.Forms.DockStyle.Fill;
            imgCategoria.Location = new System.Drawing.Point(253, 3);
            imgCategoria.Name = "imgCategoria";
            imgCategoria.Size = new System.Drawing.Size(501, 535);
            imgCategoria.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom;
            imgCategoria.TabIndex = 1;
            imgCategoria.TabStop = false;
            // 
            // DP
            // 
            DP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            DP.Caption = "Panel";
            DP.Dock = System.Windows.Forms.DockStyle.Fill;
            DP.Estado = EstadosPanel.eConsulta;
            DP.GrillaEnlazada = null;
            DP.Location = new System.Drawing.Point(253, 544);
            DP.Name = "DP";
            DP.Paleta = null;
            DP.Size = new System.Drawing.Size(501, 94);
            DP.TabIndex = 2;
            // 
            // FrmCategoriasMeLi
            // 
            ClientSize = new System.Drawing.Size(757, 665);
            Name = "FrmCategoriasMeLi";
            Text = "Categorias MELI";
            ((System.ComponentModel.ISupportInitialize)Panel1).EndInit();
            Panel1.ResumeLayout(false);
            TableLayoutPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)imgCategoria).EndInit();
            ResumeLayout(false);
        }

        private System.Windows.Forms.TableLayoutPanel _TableLayoutPanel1;

        internal virtual System.Windows.Forms.TableLayoutPanel TableLayoutPanel1
        {
            get
            {
                return _TableLayoutPanel1;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _TableLayoutPanel1 = value;
            }
        }

        private System.Windows.Forms.TreeView _tvCategorias;

        internal virtual System.Windows.Forms.TreeView tvCategorias
        {
            get
            {
                return _tvCategorias;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                EventHandler h_Event1 = new EventHandler(TvCategorias_DoubleClick);
                TreeViewEventHandler h_Event0 = new TreeViewEventHandler(TvCategorias_AfterSelect);

                if (_tvCategorias is object)
                {
                    _tvCategorias.DoubleClick -= h_Event1;
                    _tvCategorias.AfterSelect -= h_Event0;
                }

                _tvCategorias = value;
                if (_tvCategorias is object)
                {
                    _tvCategorias.DoubleClick += h_Event1;
                    _tvCategorias.AfterSelect += h_Event0;
                }
            }
        }

        private System.Windows.Forms.PictureBox _imgCategoria;

        internal virtual System.Windows.Forms.PictureBox imgCategoria
        {
            get
            {
                return _imgCategoria;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _imgCategoria = value;
            }
        }

        private DataPanel _DP;

        internal virtual DataPanel DP
        {
            get
            {
                return _DP;
            }

            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                _DP = value;
            }
        }
    }
}
