using System.ComponentModel;

using Wisej.Core;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides information on the current license status.
    /// </summary>
	[ApiCategory("License")]
    public class DeviceLicenseInfo : DeviceInfoBase
	{
		/// <summary>
		/// "license" names the device channel whose updates arrive in OnWebUpdate.
		/// </summary>
		public DeviceLicenseInfo() : base("license")
		{
		}

		public override void OnWebUpdate(dynamic info)
		{
			// A missing licenseType is reported as "None", never null.
			LicenseType = info.licenseType ?? "None";
		}

        /// <summary>
        /// Gets the name of the applied license.
        /// </summary>
		public string LicenseType { get; internal set; }
    }
}
