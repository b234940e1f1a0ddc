namespace Wisej.Hybrid
{
    using Wisej.Hybrid.Core;

    /// <summary>
    /// Opens the application settings UI.
    /// </summary>
    [ApiCategory("Shortcuts")]
    public class DeviceAppInfo
    {
        public void ShowSettingsUI()
        {
            // Fire-and-forget: nothing is returned or awaited from the device.
            Device.PostMessage("appInfo", "showSettingsUI");
        }
    }
}
