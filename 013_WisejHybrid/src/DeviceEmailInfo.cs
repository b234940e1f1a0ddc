using System;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Communication;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the device email information.
	/// </summary>
	[ApiCategory("Communication")]
	public class DeviceEmailInfo : DeviceInfoBase
	{
		/// <summary>
		/// Initializes a new instance of the DeviceEmailInfo class.
		/// </summary>
		public DeviceEmailInfo() : base("emailInfo")
		{
		}

		/// <summary>
		/// Updates the information of the device.
		/// </summary>
		/// <param name="info"></param>
		public override void OnWebUpdate(dynamic info)
		{
			// The compose value must be text such as "true" or "False"; any other text makes
			// Boolean.Parse throw a FormatException, and null throws an ArgumentNullException.
			IsComposeSupported = Boolean.Parse(info.compose);
		}

		/// <summary>
		/// Gets True if the device supports composing emails.
		/// </summary>
		public bool IsComposeSupported { get; internal set; }
	}
}
