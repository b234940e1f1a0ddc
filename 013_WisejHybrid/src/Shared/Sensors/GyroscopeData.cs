using System;
using System.Numerics;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides the data from the sensor reading for the <see cref="Gyroscope"/> sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class GyroscopeData : IEquatable<GyroscopeData>
    {
        /// <summary>
        /// Gets or sets the three dimensional rate of rotation around the X, Y and Z axes.
        /// </summary>
        public Vector3 AngularVelocity { get; set; }

        #region Constructors

        /// <summary>
        /// Initializes a new <see cref="GyroscopeData"/> .
        /// </summary>
        public GyroscopeData()
        {

        }
        /// <summary>
        /// Initializes a new <see cref="GyroscopeData"/> for the specified values. 
        /// </summary>
        public GyroscopeData(double x, double y, double z) : this((float)x, (float)y, (float)z)
        {

        }

        /// <summary>
        /// Initializes a new <see cref="GyroscopeData"/> for the specified values. 
        /// </summary>
        /// <param name="x">The rate of rotation around the X axis.</param>
        /// <param name="y">The rate of rotation around the Y axis.</param>
        /// <param name="z">The rate of rotation around the Z axis.</param>
        public GyroscopeData(float x, float y, float z)
        {
            // Equality and hashing depend only on this vector. Values from the double constructor
            // are rounded to float first, so 0.1 and 0.1000000001 give the same reading.
            AngularVelocity = new Vector3(x, y, z);
        }

        #endregion

        #region Overrides

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        public override bool Equals(object obj) => (obj is GyroscopeData reading) && Equals(reading);

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="other">The object to compare with the current object.</param>
        public bool Equals(GyroscopeData other) => AngularVelocity.Equals(other?.AngularVelocity);

        /// <summary>
        /// Determines whether specified <see cref="GyroscopeData"/> instances are considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="GyroscopeData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="GyroscopeData"/> instance to compare.</param>
        public static bool operator ==(GyroscopeData left, GyroscopeData right) => left is null ? right is null : left.Equals(right);

        /// <summary>
        /// Determines whether specified <see cref="GyroscopeData"/> instances are not considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="GyroscopeData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="GyroscopeData"/> instance to compare.</param>
        public static bool operator !=(GyroscopeData left, GyroscopeData right) => !(left == right);

        /// <summary>
        /// Serves as a hash function for a particular type. 
        /// </summary>
        public override int GetHashCode() => AngularVelocity.GetHashCode();

        /// <summary>
        /// Returns a string that represents the current object. 
        /// </summary>
        public override string ToString() => $"{nameof(AngularVelocity.X)}: {AngularVelocity.X}, {nameof(AngularVelocity.Y)}: {AngularVelocity.Y}, {nameof(AngularVelocity.Z)}: {AngularVelocity.Z}";

        #endregion
    }
}
