using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides access to the flashlight.
	/// </summary>
	[ApiCategory("Hardware")]
	public class DeviceFlashlight
	{
		/// <summary>
		/// Turns on the flashlight.
		/// </summary>
		public void TurnOn()
		{
			// Fire-and-forget: the call does not wait for the device or report whether the light
			// actually turned on.
			Device.PostMessage("flashlight", "on");
		}

		/// <summary>
		/// Turns off the flashlight.
		/// </summary>
		public void TurnOff()
		{
			Device.PostMessage("flashlight", "off");
		}
	}
}
