using System;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the SMS information of the device.
	/// </summary>
	[ApiCategory("Communication")]
	public class DeviceSmsInfo : DeviceInfoBase
	{
		/// <summary>
		/// Initializes a new instance of the DeviceSmsInfo class.
		/// </summary>
		public DeviceSmsInfo() : base("smsInfo")
		{
		}

		/// <summary>
		/// Updates the information of the device.
		/// </summary>
		/// <param name="info"></param>
		public override void OnWebUpdate(dynamic info)
		{
			// Same rule as email: compose must be text Boolean.Parse accepts ("true"/"false", any
			// case), otherwise it throws.
			IsComposeSupported = Boolean.Parse(info.compose);
		}

		/// <summary>
		/// Gets True if the device supports composing SMS.
		/// </summary>
		public bool IsComposeSupported { get; internal set; }
	}
}
