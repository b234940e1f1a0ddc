using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using Wisej.Web;

namespace BaseControls
{
    public class BasePanel : UserControl
    {
        public string UseCase;
        public string Parametros;

        #region ConstructorParams
        public BasePanel() : base()
        {
            InitializeComponent();
            Load += BasePanel_Load;
        }

        private void BasePanel_Load(object sender, EventArgs e)
        {
            if (Parametros != null && Parametros.Contains("="))
            {
                Dictionary<string, string> parametros = Parametros.Split(',').Select(param => param.Split('=')).ToDictionary(parts => parts[0], parts => parts[1]);
                var properties = this.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public);
                var fields = this.GetType().GetFields(BindingFlags.Instance | BindingFlags.Public);

                foreach (var kvp in parametros)
                {
                    // Try to set support properties
                    var prop = properties.FirstOrDefault(p => p.Name == kvp.Key);
                    if (prop != null)
                    {
                        object valor = Convert.ChangeType(kvp.Value, prop.PropertyType);
                        prop.SetValue(this, valor);
                    }
                    else
                    {
                        // Try to set support fields
                        var field = fields.FirstOrDefault(f => f.Name == kvp.Key);
                        if (field != null)
                        {
                            object valor = Convert.ChangeType(kvp.Value, field.FieldType);
                            field.SetValue(this, valor);
                        }
                    }
                }
            }
        }
        #endregion

        public virtual void Iniciar()
        {
        }

        #region Metodos
        public void Waiting(Control ctrl)
        {
            ctrl.ShowLoader = true;
            Application.Update(ctrl);
        }

        public void WaitingStop(Control ctrl)
        {
            ctrl.ShowLoader = false;
            Application.Update(ctrl);
        }
        #endregion

        #region Designer
        private System.ComponentModel.IContainer components = null;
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
            this.SuspendLayout();
            // 
            // BasePanel
            // 
            base.BackColor = Color.FromArgb(250, 235, 235, 235);
            this.CssStyle = "background: rgb(101,60,68);\r\nbackground: linear-gradient(333deg, rgba(101,60,68,1) 0%, rgba(187,171,171,1) 68%, rgba(161,149,135,1) 100%);";
            this.Name = "BasePanel";
            this.Size = new Size(1070, 587);
            this.ResumeLayout(false);
        }
        #endregion
    }
}
