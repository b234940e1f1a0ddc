namespace Wisej.Hybrid
{
    using System.Drawing;
    using Wisej.Hybrid;
    using Wisej.Hybrid.Core;
    using Wisej.Web;

    /// <summary>
    /// Manages the app's background.
    /// </summary>
    [ApiCategory("UI")]
    public class DeviceBackground
    {
        Color? _backColor;

        /// <summary>
        /// Initializes a new instance of the <see cref="DeviceBackground"/> class.
        /// </summary>
        public DeviceBackground()
            :base()
        {
            // The cached color is dropped on every application refresh, so the next read queries
            // the device again.
            Application.ApplicationRefresh += (s, e) =>
            {
                // reset the cached color.
                _backColor = null;
            };
        }

        /// <summary>
        /// Gets or sets the background color of the web app.
        /// </summary>
        public Color BackColor
        {
            get
            {
                if (_backColor == null)
                {
                    // Only the first read after construction or refresh goes to the device; later
                    // reads use the cache.
                    var response = Device.PostModalMessage("background", "getBackColor");
                    _backColor = ColorTranslator.FromHtml(response.Data);
                }
                return _backColor.Value;
            }
            set
            {
                // Setting an unchanged color sends nothing; note the cache is updated before the
                // device confirms.
                if (_backColor != value)
                {
                    _backColor = value;
                    Device.PostMessage("background", "setBackColor", ColorHelper.GetHtmlColor(value));
                }
            }
        }
    }
}
