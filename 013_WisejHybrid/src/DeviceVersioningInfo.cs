/*
 * Holds the app's version and build history reported by the device, refreshed when OnWebUpdate
 * copies a dynamic payload into properties settable only inside this assembly. Flags arrive as
 * text and histories as JSON arrays.
 */
using Wisej.Hybrid.Core;
using Newtonsoft.Json;

namespace Wisej.Hybrid {
	[ApiCategory("System")]
	public class DeviceVersioningInfo : DeviceInfoBase {

		public DeviceVersioningInfo()
			: base("versioningInfo") {
		}

		public override void OnWebUpdate(dynamic info) {
			this.CurrentBuild = info.CurrentBuild;
			this.PreviousBuild = info.PreviousBuild;
			this.CurrentVersion = info.CurrentVersion;
			this.PreviousVersion = info.PreviousVersion;
			this.FirstInstalledBuild = info.FirstInstalledBuild;
			this.FirstInstalledVersion = info.FirstInstalledVersion;
			// bool.Parse accepts only "true" or "false", in any case. Null or any other text
			// throws, leaving the properties assigned above already updated.
			this.IsFirstLaunchEver = bool.Parse(info.IsFirstLaunchEver);
			// A history arrives as JSON text: for example, ["1.0","1.1"] becomes a two-element
			// array, while the JSON text null yields null.
			this.BuildHistory = JsonConvert.DeserializeObject<string[]>(info.BuildHistory);
			this.IsFirstLaunchForCurrentBuild = bool.Parse(info.IsFirstLaunchForCurrentBuild);
			this.VersionHistory = JsonConvert.DeserializeObject<string[]>(info.VersionHistory);
			this.IsFirstLaunchForCurrentVersion = bool.Parse(info.IsFirstLaunchForCurrentVersion);
		}

		public bool IsFirstLaunchEver { get; internal set; }

		public bool IsFirstLaunchForCurrentVersion { get; internal set; }

		public bool IsFirstLaunchForCurrentBuild { get; internal set; }

		public string CurrentVersion { get; internal set; }

		public string CurrentBuild { get; internal set; }

		public string PreviousVersion { get; internal set; }

		public string PreviousBuild { get; internal set; }

		public string FirstInstalledVersion { get; internal set; }

		public string FirstInstalledBuild { get; internal set; }

		public string[] VersionHistory { get; internal set; }

		public string[] BuildHistory { get; internal set; }

	}
}
