using BaseControls;

namespace B2B.Panels
{
    partial class DatosUsuarioPanel
    {
        /// <summary> 
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            // Datos del resumen.
            DataItem dataItem1 = new DataItem();
            DataItem dataItem2 = new DataItem();
            DataItem dataItem3 = new DataItem();
            DataItem dataItem4 = new DataItem();

            flexLayoutPanel1 = new Wisej.Web.FlexLayoutPanel();
            tableLayoutPanel1 = new Wisej.Web.TableLayoutPanel();
            button1 = new Wisej.Web.Button();
            DPResumen = new BaseControls.DataFlowPanel();

            flexLayoutPanel1.SuspendLayout();
            tableLayoutPanel1.SuspendLayout();
            SuspendLayout();
            // 
            // flexLayoutPanel1
            // 
            flexLayoutPanel1.Controls.Add(tableLayoutPanel1);
            flexLayoutPanel1.Dock = Wisej.Web.DockStyle.Fill;
            flexLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            flexLayoutPanel1.Name = "flexLayoutPanel1";
            flexLayoutPanel1.Size = new System.Drawing.Size(1100, 574);
            flexLayoutPanel1.TabIndex = 0;
            // 
            // tableLayoutPanel1
            // 
            tableLayoutPanel1.ColumnCount = 2;
            tableLayoutPanel1.ColumnStyles.Add(new Wisej.Web.ColumnStyle(Wisej.Web.SizeType.Percent, 34.91F));
            tableLayoutPanel1.ColumnStyles.Add(new Wisej.Web.ColumnStyle(Wisej.Web.SizeType.Absolute, 649F));
            tableLayoutPanel1.Controls.Add(button1, 0, 2);
            tableLayoutPanel1.Controls.Add(DPResumen, 0, 0);
            tableLayoutPanel1.Dock = Wisej.Web.DockStyle.Fill;
            tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            tableLayoutPanel1.Name = "tableLayoutPanel1";
            tableLayoutPanel1.RowCount = 3;
            tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Absolute, 121.13F));
            tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle(Wisej.Web.SizeType.Absolute, 73F));
            tableLayoutPanel1.RowStyles.Add(new Wisej.Web.RowStyle());
            tableLayoutPanel1.Size = new System.Drawing.Size(1100, 574);
            tableLayoutPanel1.TabIndex = 4;
            // 
            // button1
            // 
            button1.Anchor = Wisej.Web.AnchorStyles.Top | Wisej.Web.AnchorStyles.Left | Wisej.Web.AnchorStyles.Right;
            button1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight;
            button1.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/save-button.svg";
            button1.Location = new System.Drawing.Point(3, 197);
            button1.Name = "button1";
            button1.Size = new System.Drawing.Size(445, 37);
            button1.TabIndex = 4;
            button1.Text = "Aceptar";
            button1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // DPResumen
            // 
            DPResumen.Dock = Wisej.Web.DockStyle.Fill;
            dataItem1.AceptaNulos = false;
            dataItem1.AgregarCheckBoxHeader = true;
            dataItem1.Ancho = 0;
            dataItem1.ColSpan = 0;
            dataItem1.DejarEspacioEnOculto = false;
            dataItem1.Etiqueta = "Nombre";
            dataItem1.Formato = null;
            dataItem1.Grupo = null;
            dataItem1.Habilitado = false;
            dataItem1.Imagen = null;
            dataItem1.Label = null;
            dataItem1.LargoMaximo = 0;
            dataItem1.Marcado = true;
            dataItem1.Nombre = null;
            dataItem1.Oculto = false;
            dataItem1.Parametros = null;
            dataItem1.Presentacion = TiposDePresentacion.None;
            dataItem1.RowSpan = 0;
            dataItem1.SoloLectura = false;
            dataItem1.SubTotal = false;
            dataItem1.Tab = null;
            dataItem1.TipoControl = TiposDeControl.TextBox;
            dataItem1.TipoDato = null;
            dataItem1.UsarPk = false;
            dataItem1.Valida = false;
            dataItem1.Valor = "";
            dataItem1.ValorPK = "";

            dataItem2.AceptaNulos = false;
            dataItem2.AgregarCheckBoxHeader = true;
            dataItem2.Ancho = 0;
            dataItem2.ColSpan = 0;
            dataItem2.DejarEspacioEnOculto = false;
            dataItem2.Etiqueta = "Telefono";
            dataItem2.Formato = null;
            dataItem2.Grupo = null;
            dataItem2.Habilitado = false;
            dataItem2.Imagen = null;
            dataItem2.Label = null;
            dataItem2.LargoMaximo = 0;
            dataItem2.Marcado = true;
            dataItem2.Nombre = null;
            dataItem2.Oculto = false;
            dataItem2.Parametros = null;
            dataItem2.Presentacion = TiposDePresentacion.None;
            dataItem2.RowSpan = 0;
            dataItem2.SoloLectura = false;
            dataItem2.SubTotal = false;
            dataItem2.Tab = null;
            dataItem2.TipoControl = TiposDeControl.TextBox;
            dataItem2.TipoDato = null;
            dataItem2.UsarPk = false;
            dataItem2.Valida = false;
            dataItem2.Valor = "";
            dataItem2.ValorPK = "";

            dataItem3.AceptaNulos = false;
            dataItem3.AgregarCheckBoxHeader = true;
            dataItem3.Ancho = 0;
            dataItem3.ColSpan = 0;
            dataItem3.DejarEspacioEnOculto = false;
            dataItem3.Etiqueta = "email";
            dataItem3.Formato = null;
            dataItem3.Grupo = null;
            dataItem3.Habilitado = false;
            dataItem3.Imagen = null;
            dataItem3.Label = null;
            dataItem3.LargoMaximo = 0;
            dataItem3.Marcado = true;
            dataItem3.Nombre = null;
            dataItem3.Oculto = false;
            dataItem3.Parametros = null;
            dataItem3.Presentacion = TiposDePresentacion.None;
            dataItem3.RowSpan = 0;
            dataItem3.SoloLectura = false;
            dataItem3.SubTotal = false;
            dataItem3.Tab = null;
            dataItem3.TipoControl = TiposDeControl.TextBox;
            dataItem3.TipoDato = null;
            dataItem3.UsarPk = false;
            dataItem3.Valida = false;
            dataItem3.Valor = "";
            dataItem3.ValorPK = "";

            dataItem4.AceptaNulos = false;
            dataItem4.AgregarCheckBoxHeader = true;
            dataItem4.Ancho = 0;
            dataItem4.ColSpan = 0;
            dataItem4.DejarEspacioEnOculto = false;
            dataItem4.Etiqueta = "Contraseña";
            dataItem4.Formato = null;
            dataItem4.Grupo = null;
            dataItem4.Habilitado = false;
            dataItem4.Imagen = null;
            dataItem4.Label = null;
            dataItem4.LargoMaximo = 0;
            dataItem4.Marcado = true;
            dataItem4.Nombre = null;
            dataItem4.Oculto = false;
            dataItem4.Parametros = null;
            dataItem4.Presentacion = TiposDePresentacion.None;
            dataItem4.RowSpan = 0;
            dataItem4.SoloLectura = false;
            dataItem4.SubTotal = false;
            dataItem4.Tab = null;
            dataItem4.TipoControl = TiposDeControl.TextBox;
            dataItem4.TipoDato = null;
            dataItem4.UsarPk = false;
            dataItem4.Valida = false;
            dataItem4.Valor = "";
            dataItem4.ValorPK = "";

            DPResumen.Items.Add(dataItem1);
            DPResumen.Items.Add(dataItem2);
            DPResumen.Items.Add(dataItem3);
            DPResumen.Items.Add(dataItem4);

            DPResumen.Location = new System.Drawing.Point(3, 3);
            DPResumen.Name = "DPResumen";
            tableLayoutPanel1.SetRowSpan(DPResumen, 2);
            DPResumen.ShowHeader = true;
            DPResumen.Size = new System.Drawing.Size(445, 188);
            DPResumen.TabIndex = 1;
            DPResumen.Titulo = "Datos del usuario";
            // 
            // DatosUsuarioPanel
            // 
            Controls.Add(flexLayoutPanel1);
            Name = "DatosUsuarioPanel";
            Size = new System.Drawing.Size(1100, 574);
            flexLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel1.ResumeLayout(false);
            tableLayoutPanel1.PerformLayout();
            ResumeLayout(false);
        }

        #endregion

        private Wisej.Web.FlexLayoutPanel flexLayoutPanel1;
        private BaseControls.DataFlowPanel DPResumen;
        private Wisej.Web.TableLayoutPanel tableLayoutPanel1;
        private Wisej.Web.Button button1;
    }
}
