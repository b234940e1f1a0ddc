/*
 * A fixed-size, centered form that asks for one new code in a labeled text box, with public accept
 * and cancel buttons for the caller to handle; InputText returns what was typed.
 */
using System.ComponentModel;
using System.Drawing;
using Wisej.Web;

namespace BaseControls
{
    public class InputDialog : Form
    {
        private IContainer components;
        private TextBoxModel txtNewCod;
        public ButtomAceptar btnAceptar;
        public ButtomCancelar btnCancelar;

        public InputDialog()
        {
            InitializeComponent();
        }

        public string InputText => txtNewCod.Text;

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
            this.txtNewCod = new TextBoxModel();
            this.btnAceptar = new ButtomAceptar();
            this.btnCancelar = new ButtomCancelar();
            this.SuspendLayout();
            // 
            // txtNewCod
            // 
            this.txtNewCod.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) | AnchorStyles.Left) | AnchorStyles.Right)));
            this.txtNewCod.Label.Font = new Font("Roboto Condensed", 11F, FontStyle.Regular, GraphicsUnit.Point);
            this.txtNewCod.Label.MaxSize = 200;
            this.txtNewCod.Label.MinSize = 100;
            this.txtNewCod.Label.Size = 150;
            this.txtNewCod.Label.SizeType = SizeType.Absolute;
            this.txtNewCod.Label.TextAlign = ContentAlignment.MiddleRight;
            this.txtNewCod.LabelText = "Ingrese el nuevo código";
            this.txtNewCod.Location = new Point(102, 117);
            this.txtNewCod.Name = "txtNewCod";
            this.txtNewCod.TabIndex = 0;
            // 
            // btnAceptar
            // 
            this.btnAceptar.Location = new Point(348, 245);
            this.btnAceptar.Name = "btnAceptar";
            this.btnAceptar.Size = new Size(89, 40);
            this.btnAceptar.TabIndex = 1;
            // 
            // btnCancelar
            // 
            this.btnCancelar.ImageSource = "resource.wx/Wisej.Ext.MaterialDesign/cancel-button.svg";
            this.btnCancelar.Location = new Point(443, 245);
            this.btnCancelar.Name = "btnCancelar";
            this.btnCancelar.Size = new Size(95, 40);
            this.btnCancelar.TabIndex = 2;
            // 
            // InputDialog
            // 
            this.AutoScaleDimensions = new SizeF(7F, 17F);
            this.AutoScaleMode = AutoScaleMode.Font;
            this.ClientSize = new Size(541, 288);
            this.Controls.Add(this.btnCancelar);
            this.Controls.Add(this.btnAceptar);
            this.Controls.Add(this.txtNewCod);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "InputDialog";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "Copiar artículo";
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
