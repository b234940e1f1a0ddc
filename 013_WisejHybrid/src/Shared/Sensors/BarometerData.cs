using System;
using System.Linq;

namespace Wisej.Hybrid.Shared.Sensors
{
	/// <summary>
	/// Provides the data from the sensor reading for the <see cref="Barometer"/> sensor.
	/// </summary>
	[ApiCategory("Sensors")]
	public class BarometerData : IEquatable<BarometerData>
	{
		/// <summary>
		/// Gets or sets the pressure in hectopascals (hPa).
		/// </summary>
		public double PressureInHectopascals { get; set; }

		/// <summary>
		/// Initialize a new instance of <see cref="BarometerData"/>.
		/// </summary>
		public BarometerData()
		{
		}

		/// <summary>
		/// Instantiate a new instance of <see cref="BarometerData"/>.
		/// </summary>
		/// <param name="pressure">The pressure in hectopascals (hPa).</param>
		public BarometerData(double pressure)
		{
			// The value is stored as given in hectopascals; no unit conversion or range check is
			// applied.
			PressureInHectopascals = pressure;
		}

		/// <summary>
		/// Determines whether specified <see cref="BarometerData"/> instances are considered equal.
		/// </summary>
		/// <param name="left">The first <see cref="BarometerData"/> instance to compare.</param>
		/// <param name="right">The second <see cref="BarometerData"/> instance to compare.</param>
		public static bool operator ==(BarometerData left, BarometerData right) => left is null ? right is null : left.Equals(right);

		/// <summary>
		/// Determines whether specified <see cref="BarometerData"/> instances are not considered equal.
		/// </summary>
		/// <param name="left">The first <see cref="BarometerData"/> instance to compare.</param>
		/// <param name="right">The second <see cref="BarometerData"/> instance to compare.</param>
		public static bool operator !=(BarometerData left, BarometerData right) => !(left == right);

		/// <summary>
		/// Determines whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="obj">The object to compare with the current object.</param>
		public override bool Equals(object obj) => (obj is BarometerData data) && Equals(data);

		/// <summary>
		/// Determines whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="other">The object to compare with the current object.</param>
		public bool Equals(BarometerData other) => PressureInHectopascals.Equals(other?.PressureInHectopascals);

		/// <summary>
		/// Serves as a hash function for a particular type.
		/// </summary>
		public override int GetHashCode() => PressureInHectopascals.GetHashCode();

		/// <summary>
		/// Returns a string that represents the current object. 
		/// </summary>
		public override string ToString() => $"{nameof(PressureInHectopascals)}: {PressureInHectopascals}";
	}
}
