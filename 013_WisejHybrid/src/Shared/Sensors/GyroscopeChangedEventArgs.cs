using System;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides an event arguments class that exposes the sensor reading for the gyroscope sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class GyroscopeChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Create a new instance of <see cref="GyroscopeChangedEventArgs"/>.
        /// </summary>
        /// <param name="reading">The <see cref="GyroscopeData"/> for the <see cref="Gyroscope"/> reading.</param>
        public GyroscopeChangedEventArgs(GyroscopeData reading)
        {
            // The reading is kept by reference and the property stays settable, so any handler can
            // replace it for the handlers after it.
            this.Reading = reading;
        }

        /// <summary>
        /// gets or sets the <see cref="GyroscopeData"/> for the <see cref="Gyroscope"/> reading. 
        /// </summary>
        public GyroscopeData Reading { get; set; }
    }
}
