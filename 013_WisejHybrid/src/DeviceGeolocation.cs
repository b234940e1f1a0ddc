using Newtonsoft.Json;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Geolocation;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the device geolocation info.
	/// </summary>
	[ApiCategory("Location")]
	public class DeviceGeolocation
	{
		/// <summary>
		/// Gets the current location of the device with optional request parameters.
		/// </summary>
		/// <param name="request">A request with information on how accurate/fresh the geolocation request should be.</param>
		/// <returns>The current location or <c>null</c> if the location could not be calculated.</returns>
		public Location GetLocation(GeolocationRequest request = null)
		{
			// A null request serializes to the JSON text "null", so the device side receives an
			// explicit null and uses its own defaults.
			var req = JsonConvert.SerializeObject(request);
			// Modal call: blocks until the device replies, unlike the PostMessage calls used for
			// the flashlight.
			var response = Device.PostModalMessage("geolocation", "getLocation", req);
			// A reply whose data is the JSON null literal deserializes to null, which is the
			// documented "no location" result.
			return JsonConvert.DeserializeObject<Location>(response.Data);
		}

		/// <summary>
		/// Gets the last known location of the device. This is not guaranteed to be accurate. 
		/// </summary>
		/// <returns>The last known location or <c>null</c> if the location could not be calculated.</returns>
		public Location GetLastKnownLocation()
		{
			var response = Device.PostModalMessage("geolocation", "getLastKnownLocation");
			return JsonConvert.DeserializeObject<Location>(response.Data);
		}

		/// <summary>
		/// Returns the placemarks for the given latitude and longitude.
		/// </summary>
		/// <param name="lat">The latitude co-ordinate.</param>
		/// <param name="lon">The longitude co-ordinate.</param>
		/// <returns>A collection of <see cref="Placemark"/> for the given latitude and longitude.</returns>
		public Placemark[] GetPlacemarks(double lat, double lon)
		{
			// Coordinates are passed as separate arguments rather than as one serialized object.
			var response = Device.PostModalMessage("geolocation", "getPlacemarks", lat, lon);
			// A JSON null reply yields a null array rather than an empty one, so callers should
			// check for both.
			return JsonConvert.DeserializeObject<Placemark[]>(response.Data);
		}
	}
}
