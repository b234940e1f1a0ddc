namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// The sensors available to the device.
    /// </summary>
    [ApiCategory("Sensors")]
    public enum SensorType
    {
        /// <summary>
        /// Acceleration applied to the device in three dimensions.
        /// </summary>
        Accelerometer = 0,

        /// <summary>
        /// Atmospheric pressure in hectopascal (hPa).
        /// </summary>
        Barometer = 1,

        /// <summary>
        /// Magnetic/electromagnetic fields and angle from the North.
        /// </summary>
        Compass = 2,

        /// <summary>
        /// Device acceleration exceeding a certain magnitude in any direction.
        /// </summary>
        Shake = 3,

        /// <summary>
        /// Rate of rotation around a device's x, y, and z axes.
        /// </summary>
        Gyroscope = 4,

        /// <summary>
        /// Level of a surrounding magnetic field.
        /// </summary>
        Magnetometer = 5,

        /// <summary>
        /// Device's physical orientation in three dimensions.
        /// </summary>
        Orientation = 6
    }
}
