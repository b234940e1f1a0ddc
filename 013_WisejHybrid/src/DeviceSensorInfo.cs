using System;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides access to the device's sensors information.
    /// </summary>
    [ApiCategory("Sensors")]
    public class DeviceSensorInfo : DeviceInfoBase
    {
        #region Constructors

        /// <summary>
        /// Creates a new instance of the <see cref="DeviceSensorInfo"/> class.
        /// </summary>
        public DeviceSensorInfo() : base("sensorInfo")
        {
        }

        #endregion

        #region Methods

        /// <summary>
        /// Implements the updating of the object when new data is available.
        /// </summary>
        /// <param name="info"></param>
        public override void OnWebUpdate(dynamic info)
        {
            // Each field arrives as a string and is parsed with Boolean.Parse, which accepts only
            // "true" or "false" (any case, surrounding whitespace allowed); a missing field or any
            // other text throws, leaving the properties assigned before it updated and the rest
            // unchanged.
            IsAccelerometerSupported = Boolean.Parse(info.accelerometer);
            // The properties are set one at a time with no rollback, so a failure partway through
            // leaves a mix of new and previous values.
            IsBarometerSupported = Boolean.Parse(info.barometer);
            IsCompassSupported = Boolean.Parse(info.compass);
            // Shake is a gesture feature rather than a separate sensor, but it is reported in the
            // same payload and parsed the same way.
            IsShakeSupported = Boolean.Parse(info.shake);
            IsGyroscopeSupported = Boolean.Parse(info.gyroscope);
            IsMagnetometerSupported = Boolean.Parse(info.magnetometer);
            IsOrientationSupported = Boolean.Parse(info.orientation);
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets a value that indicates whether the device has a sensor capable of detecting movement.
        /// </summary>
        public bool IsAccelerometerSupported { get; internal set; }

        /// <summary>
        /// Gets a value that indicates whether the device has a sensor capable of measuring atmospheric pressure (air pressure).
        /// </summary>
        public bool IsBarometerSupported { get; internal set; }

        /// <summary>
        /// Gets a value that indicates whether the device has a sensor capable of measuring magnetic field on all three axises.
        /// </summary>
        public bool IsCompassSupported { get; internal set; }

        /// <summary>
		/// Gets whether the gesture shake feature is supported.
		/// </summary>
        public bool IsShakeSupported { get; internal set; }

        /// <summary>
        /// Gets a value that indicates whether the device has a sensor capable of determining its own rotational velocity.
        /// </summary>
        public bool IsGyroscopeSupported { get; internal set; }

        /// <summary>
        /// Gets a value that indicates whether the device has a sensor capable of measuring magnetic field on all three axises.
        /// </summary>
        public bool IsMagnetometerSupported { get; internal set; }

        /// <summary>
        /// Gets a value that indicates whether the device has a sensor capable of determining its orientation in space.
        /// </summary>
        public bool IsOrientationSupported { get; internal set; }

        #endregion
    }
}
