using System;
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Wisej.Hybrid.Core;
using Wisej.Web;

namespace Wisej.Hybrid {
	/// <summary>
	/// Provides access to the device userData.
	/// </summary>
	[ApiCategory("System")]
	public class DeviceUserData : DeviceInfoBase {

		/// <summary>
		/// Creates a new instance.
		/// </summary>
		public DeviceUserData() 
			: base("userData") {
		}

		/// <summary>
		/// Gets or sets the userData dictionary.
		/// </summary>
		public Dictionary<string, string> Data { get; set; }

		/// <summary>
		/// Occurs when the userData changes.
		/// </summary>
		public event EventHandler UserDataChanged;

		/// <inheritdoc />
		public override void OnWebUpdate(dynamic info) {

			// javascript does not deserialize the nested dictionary.
			if (!String.IsNullOrEmpty(info.userData)) {

				// The whole dictionary is replaced, not merged, and an empty or missing payload
				// leaves the previous Data unchanged.
				Data = JsonConvert.DeserializeObject<Dictionary<string, string>>(info.userData);
				UserDataChanged?.Invoke(this, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Returns all the keys in the userData dictionary.
		/// </summary>
		/// <returns></returns>
		public string[] Keys() {
			// Data stays null until the first update from the device, so calling this before then
			// throws.
			return Data.Keys.ToArray();
		}

		/// <summary>
		/// Returns all the values in the userData dictionary.
		/// </summary>
		/// <returns></returns>
		public string[] Values() {
			return Data.Values.ToArray();
		}

		/// <summary>
		/// Gets the value by key.
		/// </summary>
		public string Get(string key) {
			// A missing key throws KeyNotFoundException.
			return Data[key];
		}

		/// <summary>
		/// Gets or sets the value for the specified key.
		/// </summary>
		public string this[string key] {
			get { return Data[key]; }
			set {
				// This changes only the server copy; nothing here sends the change back to the
				// device.
				Data[key] = value;
			}
		}
	}
}
