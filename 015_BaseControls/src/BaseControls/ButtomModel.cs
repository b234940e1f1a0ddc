/*
 * Shared look for the preset buttons: auto-sized to its text, at least 60 wide with no upper width
 * limit (0), height fixed at 40, text left, image right, bold Roboto Condensed 12.
 */
using System.Drawing;
using Wisej.Web;

namespace BaseControls
{
    public class ButtomModel : Button
    {
        public ButtomModel()
        {
            this.AutoSize = true;
            this.AutoSizeMode = AutoSizeMode.GrowAndShrink;
            this.MinimumSize = new Size(60, 40);
            this.MaximumSize = new Size(0, 40);
            this.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.ImageAlign = ContentAlignment.MiddleRight;
            this.BorderStyle = BorderStyle.FixedSingle;
            this.Font = new Font("Roboto Condensed", 12, FontStyle.Bold);
        }
    }
}
