/*
 * Reads and replaces the app's shortcut actions by exchanging JSON with the device: Get waits for
 * a modal reply and deserializes it, while Set serializes the array and posts it without waiting.
 */
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.AppActions;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    [ApiCategory("Shortcuts")]
    public class DeviceAppActions
    {
        public AppAction[] Get()
        {
            DeviceResponse response = Device.PostModalMessage("appActions", "get");

            return Newtonsoft.Json.JsonConvert.DeserializeObject<AppAction[]>(response.Data);
        }

        public void Set(AppAction[] appActions)
        {
            var data = Newtonsoft.Json.JsonConvert.SerializeObject(appActions);
            Device.PostMessage("appActions", "set", data);
        }
    }
}
