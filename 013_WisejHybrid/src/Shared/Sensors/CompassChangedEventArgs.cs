using System;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides an event arguments class that exposes the sensor reading for the compass sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class CompassChangedEventArgs : EventArgs
    {
        /// <summary>
        /// Create a new instance of <see cref="CompassChangedEventArgs"/>.
        /// </summary>
        /// <param name="reading">The <see cref="CompassData"/> for the <see cref="Compass"/> reading.</param> 
        public CompassChangedEventArgs(CompassData reading)
        {
            // The reading is kept by reference and the property stays settable, so any handler can
            // replace it for the handlers after it.
            this.Reading = reading;
        }

        /// <summary>
        /// gets or sets the <see cref="CompassData"/> for the <see cref="Compass"/>  reading.
        /// </summary>
        public CompassData Reading { get; set; }
    }
}
