using System;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides an event arguments class that exposes the sensor reading for the magnetometer sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class MagnetometerChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Create a new instance of <see cref="MagnetometerChangedEventArgs"/>.
        /// </summary>
        /// <param name="reading">The <see cref="MagnetometerData"/> for the <see cref="Magnetometer"/> reading.</param> 
        public MagnetometerChangedEventArgs(MagnetometerData reading)
        {
            // The reading is kept by reference and the property stays settable, so any handler can
            // replace it for the handlers after it.
            this.Reading = reading;
        }

        /// <summary>
        /// gets or sets the <see cref="MagnetometerData"/> for the <see cref="Magnetometer"/>  reading.
        /// </summary>
        public MagnetometerData Reading { get; set; }
    }
}
