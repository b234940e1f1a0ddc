/*
 * Check box drawn as a switch and auto-sized, with long text cut by ellipsis. Its height stays at
 * 40 and its width between 100 and 720, starting at 150.
 */
using System.Drawing;
using Wisej.Web;

namespace BaseControls
{
    public class CheckBoxModel : CheckBox
    {
        public CheckBoxModel()
        {
            
            this.AutoEllipsis = true;
            this.AutoSize = true;
            this.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.MinimumSize = new System.Drawing.Size(100, 40);
            this.MaximumSize = new System.Drawing.Size(720, 40);
            this.Size = new Size(150, 40);
            this.AutoSize = true;
            this.Appearance = Appearance.Switch;
        }
    }
}
