/*
 * Base Wisej page that, on construction, puts a shared Spanish (Argentina) culture on the session,
 * with its short date pattern set to dd/MM/yyyy and its short time pattern to HH:mm. It also
 * offers helpers that show and hide a control's loading indicator, and an empty Iniciar method
 * that subclasses can override.
 */
using System.ComponentModel;
using System.Globalization;
using Wisej.Core;
using Wisej.Web;

namespace BaseControls
{
    public class BasePage : Wisej.Web.Page
    {
        /// <summary>
        /// Shared by all pages; only the first page created builds it, and every page sets it as
        /// its session's culture.
        /// </summary>
        public static CultureInfo CulturaArgento;
        private System.ComponentModel.IContainer components;
        public BasePage()
        {
            InitializeComponent();
            if (CulturaArgento == null)
            {
                CulturaArgento = new CultureInfo("es-AR");
                CulturaArgento.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy";
                CulturaArgento.DateTimeFormat.ShortTimePattern = "HH:mm";
            }
            Wisej.Web.Application.CurrentCulture = CulturaArgento;
        }
        public virtual void Iniciar() { }

        /// <summary>
        /// Application.Update sends the loader change to the browser at once, so the spinner shows
        /// while the caller keeps working within the same request.
        /// </summary>
        public void Waiting(Control ctrl)
        {
            ctrl.ShowLoader = true;
            Wisej.Web.Application.Update(ctrl);
        }
        public void WaitingStop(Control ctrl)
        {
            ctrl.ShowLoader = false;
            Wisej.Web.Application.Update(ctrl);
        }

        private void CambiaResolucion(object sender, ResponsiveProfileChangedEventArgs e)
        {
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
            this.SuspendLayout();
            // 
            // BasePage
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 19F);
            this.AutoScaleMode = Wisej.Web.AutoScaleMode.Font;
            this.BackColor = System.Drawing.Color.FromArgb(250, 235, 235, 235);
            this.Name = "BasePage";
            this.Size = new System.Drawing.Size(1309, 675);
            this.ResponsiveProfileChanged += new Wisej.Web.ResponsiveProfileChangedEventHandler(this.CambiaResolucion);
            this.ResumeLayout(false);
        }
    }
}
