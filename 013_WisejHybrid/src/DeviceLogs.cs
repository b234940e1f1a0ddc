using System;
using Newtonsoft.Json;
using Wisej.Core;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Enables the app to send log messages to the host.
    /// </summary>
	[ApiCategory("Logs")]
    public class DeviceLogs
    {
        public DeviceLogs()
        {
            Device.RegisterEventListener("logs", (e) => {
                if (e.Type == "exception")
                {
                    ProcessException(e);
                }
            });
        }

        void ProcessException(DeviceEvent e)
        {
            // A payload that deserializes to null raises no event.
            var ex = JsonConvert.DeserializeObject<DeviceException>(e.Data);
            if (ex != null)
                _exception?.Invoke(this, ex);
        }

        public event EventHandler<DeviceException> Exception
        {
            // Each add posts "start"; a remove posts "stop" only when no handlers
            // remain subscribed.
            add { _exception += value; Device.PostMessage("logs", "start"); }
            remove { _exception -= value; if (_exception == null) Device.PostMessage("logs", "stop"); }
        }
        private event EventHandler<DeviceException> _exception;
    }
}
