using System;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides an event arguments class that exposes the sensor reading for the orientation sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class OrientationSensorChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Create a new instance of <see cref="OrientationSensorChangedEventArgs"/>.
        /// </summary>
        /// <param name="reading">The <see cref="OrientationSensorData"/> for the <see cref="OrientationSensor"/> reading.</param>
        public OrientationSensorChangedEventArgs(OrientationSensorData reading)
        {
            // The reading is kept by reference and the property stays settable, so any handler can
            // replace it for the handlers after it.
            this.Reading = reading;
        }

        /// <summary>
        /// gets or sets the <see cref="OrientationSensorData"/> the <see cref="OrientationSensor"/> reading along the 
        /// X, Y and Z axis.
        /// </summary>
        public OrientationSensorData Reading { get; set; }
    }
}
