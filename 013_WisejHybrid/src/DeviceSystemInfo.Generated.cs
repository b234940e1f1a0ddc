/*
 * Holds device and app details reported by the client, filled in one pass by OnWebUpdate from a
 * dynamic payload and exposed through properties that outside code can only read. IsPhone,
 * IsTablet, IsDesktop, IsMobile, IsApple, IsWindows and IsAndroid are derived from Idiom and
 * Platform, so they change only when those properties are reassigned. UpdateAppTheme replaces the
 * theme alone.
 */
using System;
using Wisej.Core;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Modules.System;
using Wisej.Hybrid.Shared.Screen;
using DeviceIdiom = Wisej.Hybrid.Modules.System.DeviceIdiom;
using DeviceType = Wisej.Hybrid.Modules.System.DeviceType;
using DevicePlatform = Wisej.Hybrid.Modules.System.DevicePlatform;
using AppPackagingModel = Wisej.Hybrid.Modules.System.AppPackagingModel;

namespace Wisej.Hybrid
{
	[ApiCategory("System")]
	public class DeviceSystemInfo : DeviceInfoBase
	{
		public DeviceSystemInfo() : base("systemInfo") { }

		public AppTheme AppTheme { get; internal set; }

		public string ID { get; internal set; }

		public string DeviceName { get; internal set; }

		public DevicePlatform Platform { get; internal set; }

		public string Version { get; internal set; }

		public string Model { get; internal set; }

		public DeviceIdiom Idiom { get; internal set; }

		public string Manufacturer { get; internal set; }

		public bool IsTablet { get => this.Idiom == DeviceIdiom.Tablet; }

		public bool IsPhone { get => this.Idiom == DeviceIdiom.Phone; }

		public bool IsDesktop { get => this.Idiom == DeviceIdiom.Desktop; }

		/// <summary>
		/// True for phones and tablets; a desktop idiom or any other value gives false.
		/// </summary>
		public bool IsMobile { get => this.IsPhone || this.IsTablet; }

		public bool IsApple
		{
			// Each listed platform is matched with == in a when guard, so these five yield true
			// and every other platform false.
			get => this.Platform switch {
				var p when p == DevicePlatform.iOS => true,
				var p when p == DevicePlatform.tvOS => true,
				var p when p == DevicePlatform.macOS => true,
				var p when p == DevicePlatform.watchOS => true,
				var p when p == DevicePlatform.MacCatalyst => true,
				_ => false,
			};
		}

		public bool IsWindows
		{
			get => this.Platform switch {
				var p when p == DevicePlatform.UWP => true,
				var p when p == DevicePlatform.WinUI => true,
				_ => false,
			};
		}

		public bool IsAndroid { get => this.Platform == DevicePlatform.Android; }

		public string OfflineUrl { get; internal set; }

		public AppPackagingModel PackagingModel { get; internal set; }

		public string AppName { get; internal set; }

		public string PackageName { get; internal set; }

		public DeviceType DeviceType { get; internal set; }

		public override void OnWebUpdate(dynamic info)
		{
			// Missing string fields become empty strings rather than null, so callers need no null
			// checks.
			this.ID = info.id ?? "";
			this.Model = info.model ?? "";
			this.DeviceName = info.name ?? "";
			this.AppName = info.appName ?? "";
			this.Version = info.systemVersion ?? "";
			this.OfflineUrl = info.offlineUrl ?? "";
			this.PackageName = info.packageName ?? "";
			this.Manufacturer = info.manufacturer ?? "";
			// Enum fields are parsed by exact member name, case-sensitively; a null or unknown
			// name makes Enum.Parse throw, leaving the strings above already updated and this and
			// later enums unchanged.
			this.Idiom = (DeviceIdiom)Enum.Parse(typeof(DeviceIdiom), info.idiom);
			this.AppTheme = (AppTheme)Enum.Parse(typeof(AppTheme), info.appTheme);
			this.DeviceType = (DeviceType)Enum.Parse(typeof(DeviceType), info.deviceType);
			this.Platform = (DevicePlatform)Enum.Parse(typeof(DevicePlatform), info.platform);
			this.PackagingModel = (AppPackagingModel)Enum.Parse(typeof(AppPackagingModel), info.packagingModel);
		}

		internal void UpdateAppTheme(int mode)
		{
			// The integer is cast without a range check, so a number matching no AppTheme member
			// is stored as that raw value.
			this.AppTheme = (AppTheme)mode;
		}
	}
}
