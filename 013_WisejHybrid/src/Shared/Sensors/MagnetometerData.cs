using System;
using System.Numerics;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides the data from the sensor reading for the <see cref="Magnetometer"/> sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class MagnetometerData : IEquatable<MagnetometerData>
    {
        /// <summary>
        /// Gets or sets the ambient magnetic field, including iron, in micro-Tesla (μT) along the X, Y and Z axes.
        /// </summary>
        public Vector3 MagneticField { get; set; }

        #region Constructors

        /// <summary>
        /// Initializes a new <see cref="MagnetometerData"/> .
        /// </summary>
        public MagnetometerData()
        {

        }
        /// <summary>
        /// Initializes a new <see cref="MagnetometerData"/> for the specified values. 
        /// </summary>
        public MagnetometerData(double x, double y, double z) : this((float)x, (float)y, (float)z)
        {

        }

        /// <summary>
        /// Initializes a new <see cref="MagnetometerData"/> for the specified values. 
        /// </summary>
        /// <param name="x">The magnetic field along the X axis.</param>
        /// <param name="y">The magnetic field along the Y axis.</param>
        /// <param name="z">The magnetic field along the Z axis.</param>
        public MagnetometerData(float x, float y, float z)
        {
            // Equality and hashing depend only on this vector. Values from the double constructor
            // are rounded to float first, losing precision beyond about seven significant digits.
            MagneticField = new Vector3(x, y, z);
        }

        #endregion

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        public override bool Equals(object obj) => (obj is MagnetometerData reading) && Equals(reading);

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="other">The object to compare with the current object.</param>
        public bool Equals(MagnetometerData other) => MagneticField.Equals(other?.MagneticField);

        /// <summary>
        /// Determines whether specified <see cref="MagnetometerData"/> instances are considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="MagnetometerData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="MagnetometerData"/> instance to compare.</param>
        public static bool operator ==(MagnetometerData left, MagnetometerData right) => left is null ? right is null : left.Equals(right);

        /// <summary>
        /// Determines whether specified <see cref="MagnetometerData"/> instances are not considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="MagnetometerData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="MagnetometerData"/> instance to compare.</param>
        public static bool operator !=(MagnetometerData left, MagnetometerData right) => !(left == right);

        /// <summary>
        /// Serves as a hash function for a particular type.
        /// </summary>
        public override int GetHashCode() => MagneticField.GetHashCode();

        /// <summary>
        /// Returns a string that represents the current object. 
        /// </summary>
        public override string ToString() => $"{nameof(MagneticField.X)}: {MagneticField.X}, {nameof(MagneticField.Y)}: {MagneticField.Y}, {nameof(MagneticField.Z)}: {MagneticField.Z}";
    }
}
