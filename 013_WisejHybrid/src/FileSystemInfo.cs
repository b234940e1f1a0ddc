/*
 * Holds the file system paths reported by the device. OnWebUpdate copies each matching field of
 * the received dynamic object into a property, and those properties can only be set from inside
 * the assembly.
 */
using Wisej.Hybrid.Core;


namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the information about the file system paths.
	/// </summary>
	[ApiCategory("Storage")]
	public class FileSystemInfo : DeviceInfoBase
	{
		/// <summary>
		/// Passes "fileSystem" to the base class as this info's key, just as the haptic info passes
		/// "hapticFeedback".
		/// </summary>
		public FileSystemInfo() : base("fileSystem") { }

		public string CacheDirectory { get; internal set; }

		public string AppDataDirectory { get; internal set; }

		public string Desktop { get; internal set; }

		public string MyDocuments { get; internal set; }

		public string ApplicationData { get; internal set; }

		public string CommonDocuments { get; internal set; }

		public string DesktopDirectory { get; internal set; }

		public string LocalApplicationData { get; internal set; }

		public override void OnWebUpdate(dynamic info)
		{
			// A missing or null field is stored as an empty string rather than null, so a path the
			// device does not report reads as empty after an update.
			this.CacheDirectory = (string)(info.cacheDirectory ?? string.Empty);
			this.AppDataDirectory = (string)(info.appDataDirectory ?? string.Empty);
			this.Desktop = (string)(info.desktop ?? string.Empty);
			this.MyDocuments = (string)(info.myDocuments ?? string.Empty);
			this.ApplicationData = (string)(info.applicationData ?? string.Empty);
			this.CommonDocuments = (string)(info.commonDocuments ?? string.Empty);
			this.DesktopDirectory = (string)(info.desktopDirectory ?? string.Empty);
			this.LocalApplicationData = (string)(info.localApplicationData ?? string.Empty);
		}
	}
}
