using System;
using Wisej.Hybrid.Shared.Communication;
using Wisej.Hybrid.Shared.Navigation;
using Newtonsoft.Json;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Opens host pages modally and blocks until the host replies.
    /// </summary>
    [ApiCategory(ApiCategory.Navigation)]
    public class DeviceNavigation
    {
        /// <summary>
        /// Pushes a modal page on the top of the view stack and presents it on the screen.
        /// </summary>
        /// <param name="fullyQualifiedName">Type name of the page to push and show.</param>
        /// <param name="animated">true to animate the transition; otherwise, false.</param>
        /// <param name="args">Optional arguments.</param>
        public object ShowDialog(string fullyQualifiedName, bool animated = true, params object[] args)
        {
            // Arguments are sent as one JSON array string; with no args this is "[]".
            var jsonArgs = JsonConvert.SerializeObject(args);
            var response = Device.PostModalMessage("navigation", "pushModal", fullyQualifiedName, animated, jsonArgs);
            // Whatever the page returns on close comes back untyped; callers cast it themselves.
            return response.Data;
        }
    }
}
