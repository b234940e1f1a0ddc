using System;
using System.Numerics;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides the data from the sensor reading for the <see cref="OrientationSensor"/> sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class OrientationSensorData : IEquatable<OrientationSensorData>
    {
        /// <summary>
        /// Gets or sets the  with four-dimensional spatial rotation. 
        /// </summary>
        public Quaternion Orientation { get; set; }

        #region Constructors

        /// <summary>
        /// Initializes a new <see cref="OrientationSensorData"/> .
        /// </summary>
        public OrientationSensorData()
        {
        }

        /// <summary>
        /// Initializes a new <see cref="OrientationSensorData"/> for the specified values. 
        /// </summary>
        public OrientationSensorData(double x, double y, double z, double w) : this((float)x, (float)y, (float)z, (float)w)
        {

        }

        /// <summary>
        /// Initializes a new <see cref="OrientationSensorData"/> for the specified values. 
        /// </summary>
        /// <param name="x">The x</param>
        /// <param name="y">The y</param>
        /// <param name="z">The z</param>
        /// <param name="w">The w</param>
        public OrientationSensorData(float x, float y, float z, float w)
        {
            // The components are stored in x, y, z, w order without normalizing. A quaternion and
            // its negation describe the same rotation but compare unequal here.
            Orientation = new Quaternion(x, y, z, w);
        }

        #endregion

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        public override bool Equals(object obj) => (obj is OrientationSensorData reading) && Equals(reading);

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="other">The object to compare with the current object.</param>
        public bool Equals(OrientationSensorData other) => Orientation.Equals(other?.Orientation);

        /// <summary>
        /// Determines whether specified <see cref="OrientationSensorData"/> instances are considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="OrientationSensorData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="OrientationSensorData"/> instance to compare.</param>
        public static bool operator ==(OrientationSensorData left, OrientationSensorData right) => left is null ? right is null : left.Equals(right);

        /// <summary>
        /// Determines whether specified <see cref="OrientationSensorData"/> instances are not considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="OrientationSensorData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="OrientationSensorData"/> instance to compare.</param>
        public static bool operator !=(OrientationSensorData left, OrientationSensorData right) => !(left == right);

        /// <summary>
        /// Serves as a hash function for a particular type.
        /// </summary>
        public override int GetHashCode() => Orientation.GetHashCode();

        /// <summary>
        /// Returns a string that represents the current object. 
        /// </summary>
        public override string ToString() => $"{nameof(Orientation.X)}: {Orientation.X}, {nameof(Orientation.Y)}: {Orientation.Y}, {nameof(Orientation.Z)}: {Orientation.Z}, {nameof(Orientation.W)}: {Orientation.W}";
    }
}
