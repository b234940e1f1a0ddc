using System;

namespace Wisej.Hybrid.Shared.Sensors
{
	/// <summary>
	/// Provides an event arguments class that exposes the sensor reading for the barometer sensor.
	/// </summary>
	[ApiCategory("Sensors")]
	public class BarometerChangedEventArgs : EventArgs
	{
		/// <summary>
		/// Create a new instance of <see cref="BarometerChangedEventArgs"/>.
		/// </summary>
		/// <param name="reading">The <see cref="BarometerData"/> for the <see cref="Barometer"/> reading.</param>
		public BarometerChangedEventArgs(BarometerData reading)
		{
			// The reading is kept by reference and the property stays settable, so any handler can
			// replace it for the handlers after it.
			this.Reading = reading;
		}

		/// <summary>
		/// gets or sets the <see cref="BarometerData"/> for the <see cref="Barometer"/>  reading.
		/// </summary>
		public BarometerData Reading { get; set; }
	}
}
