using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Geolocation;
using Wisej.Hybrid.Shared.Map;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides methods for opening the native map app in the device.
    /// </summary>
    [ApiCategory("Location")]
    public class DeviceMap
    {
        /// <summary>
        /// Opens maps with a location.
        /// </summary>
        /// <param name="placemark">Placemark describing the location.</param>
        /// <param name="options">Options for centering the map on the location and specifying the mode of transportation.</param>        
        /// <returns></returns>
        public bool TryOpen(Placemark placemark, MapLaunchOptions options = null)
        {
            // The placemark is sent as a JSON string; a null value is sent as the text "null".
            var p = Newtonsoft.Json.JsonConvert.SerializeObject(placemark);
            // Null options, the default, are also sent as "null", leaving the device to apply its
            // own defaults.
            var o = Newtonsoft.Json.JsonConvert.SerializeObject(options);
            // Waits for the device's reply; Data converted to bool is the device's answer to
            // whether the map opened.
            DeviceResponse response = Device.PostModalMessage("map", "openPlacemark", p, o);
            return response.Data;
        }

        /// <summary>
        /// Opens maps with a location.
        /// </summary>
        /// <param name="location">The location to show on a map.</param>
        /// <param name="options">Options for centering the map on the location and specifying the mode of transportation.</param>
        /// <returns></returns>
        public bool TryOpen(Location location, MapLaunchOptions options = null)
        {
            // Same exchange as the placemark overload, but on the "openLocation" action.
            var p = Newtonsoft.Json.JsonConvert.SerializeObject(location);
            var o = Newtonsoft.Json.JsonConvert.SerializeObject(options);
            DeviceResponse response = Device.PostModalMessage("map", "openLocation", p, o);
            return response.Data;
        }
    }
}
