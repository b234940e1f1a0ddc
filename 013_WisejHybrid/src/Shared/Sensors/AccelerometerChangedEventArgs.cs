using System;

namespace Wisej.Hybrid.Shared.Sensors
{
	/// <summary>
	/// Provides an event arguments class that exposes the sensor reading for the accelerometer sensor.
	/// </summary>
	[ApiCategory("Sensors")]
	public class AccelerometerChangedEventArgs : EventArgs
	{
		/// <summary>
		/// Create a new instance of <see cref="AccelerometerChangedEventArgs"/>.
		/// </summary>
		/// <param name="reading">The <see cref="AccelerometerData"/> for the <see cref="Accelerometer"/> reading.</param>
		public AccelerometerChangedEventArgs(AccelerometerData reading)
		{
			// The reading is kept by reference and the property stays settable, so any handler can
			// replace it for the handlers after it.
			this.Reading = reading;
		}

		/// <summary>
		/// gets or sets the <see cref="AccelerometerData"/> for the <see cref="Accelerometer"/>  reading.
		/// </summary>
		public AccelerometerData Reading { get; set; }
	}
}
