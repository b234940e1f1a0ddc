using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.HapticFeedback;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the haptic feedback of the device.
	/// 
	/// iOS introduced Taptic Engine, a hardware module providing realistic haptics, 
	/// with the iPhone 7. Android has always supported haptic feedback via vibration, 
	/// but has more recently begun to take advantage of this new haptic engine.
	/// This plugin uses delightful haptic effects on both platforms giving rich tactile
	/// feedback to users on supported devices, like physical buttons. Devices that don't
	/// have haptic or don't support haptic types fall back and perform a normal vibration.
	/// 
	/// There are 4 main haptic feedback categories which are used to recreate
	/// physical haptic impacts, notifications and selections.
	/// 
	/// This can also be applied to button clicks, switches, picker and slider wheels,
	/// or create lovely effects that mimic real world physical objects.
	/// 
	/// On Android, you will require the following permissions since we perform "standard" 
	/// vibrations as a fallback for when haptic impacts, etc don't work or aren't supported:
	///  - android.permission.VIBRATE
	///  - android.permission.CAMERA (to turn on a flashlight)
	///  - android.permission.FLASHLIGHT (to turn on a flashlight)
	/// </summary>
	[ApiCategory("Vibration")]
	public class DeviceHapticFeedback
	{
		/// <summary>
		/// Performs a haptic feedback.
		/// </summary>
		/// <param name="type">The type of feedback.</param>
		public void Perform(HapticFeedbackType type)
		{
			// The enum goes out as its integer value, so reordering or renumbering
			// HapticFeedbackType changes what the device performs.
			Device.PostMessage("hapticFeedback", "perform", (int)type);
		}
	}

	/// <summary>
	/// Provides access to the device haptic feedback info.
	/// </summary>
	[ApiCategory("Vibration")]
	public class DeviceHapticFeedbackInfo : DeviceInfoBase
	{
		/// <summary>
		/// The key passed to the base constructor has to match the key the device side uses for
		/// haptic feedback info.
		/// </summary>
		public DeviceHapticFeedbackInfo() : base("hapticFeedback") { }

		/// <summary>
		/// Gets whether the device has haptic feedback available.
		/// </summary>
		public bool IsSupported { get; internal set; }

		public override void OnWebUpdate(dynamic info)
		{
			// bool.Parse accepts only "true" or "false" text, ignoring case; a missing field or
			// any other value throws instead of defaulting to false.
			this.IsSupported = bool.Parse(info.isSupported);
		}
	}
}
