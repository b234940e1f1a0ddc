using Newtonsoft.Json;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Browser;
using Wisej.Hybrid.Shared.Device;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Allows to launch URLs using the device's native browser.
	/// </summary>
	[ApiCategory("Navigation")]
	public class DeviceBrowser
	{
		/// <summary>
		/// Opens a URL using the native in-app browser.
		/// </summary>
		/// <param name="url">The full url to open.</param>
		/// <param name="mode">Optional <see cref="BrowserLaunchMode"/> to use.</param>
		/// <returns>True, if the url is successfully opened; otherwise, false.</returns>
		public bool Open(string url, BrowserLaunchMode mode)
		{
			// Blocks until the device replies; the enum goes over as its integer value, and the
			// reply's Data is converted to bool on return.
			var response = Device.PostModalMessage("browser", "openMode", url, (int)mode);
			return response.Data;
		}
		/// <summary>
		/// Opens a URL using the native in-app browser.
		/// </summary>
		/// <param name="url">The full url to open.</param>
		/// <param name="options">Optional <see cref="BrowserLaunchOptions"/> to use.</param>
		/// <returns>True, if the url is successfully opened; otherwise, false.</returns>
		public bool Open(string url, BrowserLaunchOptions options)
		{
			// The options travel as a JSON string, so the device side must deserialize the same
			// property names.
			var requestOptions = JsonConvert.SerializeObject(options);
			var response = Device.PostModalMessage("browser", "openOptions", url, requestOptions);
			return response.Data;
		}
	}
}
