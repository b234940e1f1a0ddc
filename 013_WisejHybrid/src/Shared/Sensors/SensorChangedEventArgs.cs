using System;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides an event arguments class that exposes the sensor reading.
    /// </summary>
    [ApiCategory("Sensors")]
    public class SensorChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Create a new instance of <see cref="SensorChangedEventArgs"/>.
        /// </summary>
        /// <param name="type">The <see cref="SensorType"/> of the sensor being reported.</param>
        /// <param name="reading">The <see cref="object"/> ready for the sensor. This data varies on sensor type</param>
        public SensorChangedEventArgs(SensorType type, object reading)
        {
            // The sensor type tells handlers which concrete data type to cast Data to.
            this.Sensor = type;
            // Data is kept untyped; a mismatch between Sensor and the actual object only shows up
            // when a handler casts it.
            this.Data = reading;
        }

        /// <summary>
        /// Gets the <see cref="SensorType"/> of the sensor been reported.
        /// </summary>
        public SensorType Sensor { get; internal set; }

        /// <summary>
        /// Gets the <see cref="object"/> ready for the sensor. This data varies on sensor type
        /// </summary>
        public object Data { get; internal set; }
    }
}
