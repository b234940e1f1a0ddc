using Wisej.Hybrid.Shared.Screen;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides access to the current device theme.
    /// </summary>
    [ApiCategory("UI")]
    public class DeviceTheme
    {
        /// <summary>
        /// Sets the application theme for the app and the status bar.
        /// </summary>
        /// <param name="appTheme">The theme to apply.</param>
        public void SetTheme(AppTheme appTheme)
        {
            // The enum is sent as its integer value, so the device side must use the same
            // numbering.
            object value = (int)appTheme;
            // Nothing is cached, so every call posts a message even when the theme has not
            // changed.
            Device.PostMessage("theme", "set", value);
        }
    }
}
