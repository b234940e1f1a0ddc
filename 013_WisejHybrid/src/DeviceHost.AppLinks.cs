/*
 * Sends app-link registration and deregistration to the device, posting each argument as JSON in a
 * modal "appLinks" message whose response is ignored.
 */
namespace Wisej.Hybrid
{
    using System;
    using Wisej.Core;
    using Wisej.Hybrid.Core;
    using Wisej.Hybrid.Shared.AppLinks;

    /// <summary>
    /// Manages the device app links.
    /// </summary>
    [ApiCategory("Navigation")]
    public class DeviceAppLinks
    {
        public void RegisterLink(AppLinkEntry appLinkEntry)
        {
            var data = Newtonsoft.Json.JsonConvert.SerializeObject(appLinkEntry);
            Device.PostModalMessage("appLinks", "register", data);
        }

        public void DeregisterLink(Uri appLink)
        {
            // Newtonsoft writes a Uri as a quoted JSON string.
            var data = Newtonsoft.Json.JsonConvert.SerializeObject(appLink);
            Device.PostModalMessage("appLinks", "deregister", data);
        }
    }
}
