using System;
using System.Linq;
using Newtonsoft.Json;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Communication;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the networking information of the device.
	/// </summary>
	[ApiCategory("Network")]
	public class DeviceNetworkingInfo : DeviceInfoBase
	{
		/// <summary>
		/// Initializes a new instance of the DeviceNetworkingInfo class.
		/// </summary>
		public DeviceNetworkingInfo() : base("networking")
		{
		}

		/// <summary>
		/// Occurs when the device connectivity changes.
		/// </summary>
		public event EventHandler ConnectivityChanged;

		/// <summary>
		/// Updates the networking information from the device.
		/// </summary>
		/// <param name="info"></param>
		public override void OnWebUpdate(dynamic info)
		{
			// Enum.Parse is case-sensitive here, so the name must match a NetworkAccess member
			// exactly or it throws.
			NetworkAccess = (NetworkAccess)Enum.Parse(typeof(NetworkAccess), info.networkAccess);
			// connectionProfiles arrives as a JSON string that is parsed again, not as an already
			// parsed array.
			ConnectionProfiles = JsonConvert.DeserializeObject<ConnectionProfile[]>(info.connectionProfiles);

			// Raised only after both NetworkAccess and ConnectionProfiles are updated, so handlers
			// always see a consistent pair.
			this.ConnectivityChanged?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>
		/// The handler name.
		/// </summary>
		private string _handler => "networking";

		/// <summary>
		/// Gets an enum value that indicates the type of connection to the internet the device has currently established.
		/// </summary>
		public NetworkAccess NetworkAccess { get; internal set; }

		/// <summary>
		/// Gets an array of ConnectionProfile objects that represent all connection profiles that are currently available.
		/// </summary>
		public ConnectionProfile[] ConnectionProfiles { get; internal set; }
	}
}
