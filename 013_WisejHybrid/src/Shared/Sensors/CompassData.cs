using System;

namespace Wisej.Hybrid.Shared.Sensors
{
    /// <summary>
    /// Provides the data from the sensor reading for the <see cref="Compass"/> sensor.
    /// </summary>
    [ApiCategory("Sensors")]
    public class CompassData : IEquatable<CompassData>
    {
        /// <summary>
        /// Gets or sets the rotational heading relative to magnetic north.
        /// </summary>
        public double HeadingMagneticNorth { get; set; }

        #region Constructors

        /// <summary>
        /// Initializes a new instance of <see cref="CompassData"/>.
        /// </summary>
        public CompassData()
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="CompassData"/>.
        /// </summary>
        /// <param name="headingMagneticNorth">The north heading in degrees. A number between 0 and 360.</param>
        public CompassData(double headingMagneticNorth)
        {
            // No wrapping to the documented 0 to 360 range is done, so 360 and 0 are stored and
            // compared as different headings.
            HeadingMagneticNorth = headingMagneticNorth;
        }

        #endregion

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="obj">The object to compare with the current object.</param>
        public override bool Equals(object obj) => (obj is CompassData data) && Equals(data);

        /// <summary>
        /// Determines whether the specified object is equal to the current object.
        /// </summary>
        /// <param name="other">The object to compare with the current object.</param>
        public bool Equals(CompassData other) => HeadingMagneticNorth.Equals(other?.HeadingMagneticNorth);

        /// <summary>
        /// Determines whether specified <see cref="CompassData"/> instances are considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="CompassData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="CompassData"/> instance to compare.</param>
        public static bool operator ==(CompassData left, CompassData right) => left is null ? right is null : left.Equals(right);

        /// <summary>
        /// Determines whether specified <see cref="CompassData"/> instances are not considered equal.
        /// </summary>
        /// <param name="left">The first <see cref="CompassData"/> instance to compare.</param>
        /// <param name="right">The second <see cref="CompassData"/> instance to compare.</param>
        public static bool operator !=(CompassData left, CompassData right) => !(left == right);

        /// <summary>
        /// Serves as a hash function for a particular type. 
        /// </summary>
        public override int GetHashCode() => HeadingMagneticNorth.GetHashCode();

        /// <summary>
        /// Returns a string that represents the current object. 
        /// </summary>
        public override string ToString() => $"{nameof(HeadingMagneticNorth)}: {HeadingMagneticNorth}";
    }
}
