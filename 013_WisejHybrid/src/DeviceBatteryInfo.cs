using System;
using System.Globalization;
using Wisej.Core;
using Wisej.Web;
using Wisej.Hybrid.Core;
using Wisej.Hybrid.Shared.Device;
using Newtonsoft.Json.Linq;
using Wisej.Hybrid.Shared.Battery;

namespace Wisej.Hybrid
{
	/// <summary>
	/// Provides device battery information.
	/// </summary>
	[ApiCategory("Hardware")]
	public class DeviceBatteryInfo : DeviceInfoBase
	{
		/// <summary>
		/// Constructor
		/// </summary>
		public DeviceBatteryInfo() : base("battery")
		{
		}

		/// <summary>
		/// Occurs when the battery changes.
		/// </summary>
		public event EventHandler BatteryInfoChanged;

		/// <summary>
		/// Manage the future updates from the web for this device info object.
		/// </summary>
		/// <param name="info">Information object from the hybrid application.</param>
		public override void OnWebUpdate(dynamic info)
		{
			// Every field arrives as a string and is parsed in turn; a missing or malformed value
			// throws here, leaving the earlier properties already updated and the event not
			// raised.
			State = (BatteryState)int.Parse(info.State);
			// Parsed with the invariant culture, so the sender's dot decimal separator is read
			// the same under any server culture.
			ChargeLevel = double.Parse((string)info.ChargeLevel, CultureInfo.InvariantCulture);
			PowerSource = (BatteryPowerSource)int.Parse(info.PowerSource);
			// The event fires only after all four properties are set, so handlers see a complete
			// snapshot.
			EnergySaverStatus = (EnergySaverStatus)int.Parse(info.EnergySaverStatus);

			this.BatteryInfoChanged?.Invoke(this, EventArgs.Empty);
		}

		/// <summary>
		/// Gets the <see cref="BatteryState"/> of the device.
		/// </summary>
		public BatteryState State { get; internal set; }

		/// <summary>
		/// Gets the <see cref="BatteryPowerSource"/> of the device.
		/// </summary>
		public BatteryPowerSource PowerSource { get; internal set; }

        /// <summary>
        /// Gets the battery charge level between 0 and 1.
        /// </summary>
        public double ChargeLevel { get; internal set; }

        /// <summary>
        /// Gets the <see cref="EnergySaverStatus"/> of the device.
        /// </summary>
        public EnergySaverStatus EnergySaverStatus { get; internal set; }
	}
}
