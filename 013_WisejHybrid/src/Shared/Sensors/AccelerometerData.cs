using System;
using System.Linq;
using System.Numerics;

namespace Wisej.Hybrid.Shared.Sensors
{
	/// <summary>
	/// Provides the data from the sensor reading for the <see cref="Accelerometer"/> sensor.
	/// </summary>
	[ApiCategory("Sensors")]
	public class AccelerometerData : IEquatable<AccelerometerData>
	{
		/// <summary>
		/// Gets or sets the acceleration along of the current reading in three-dimensional space along the X, Y and Z Axes. 
		/// </summary>
		public Vector3 Acceleration { get; set; }

		#region Contructors

		/// <summary>
		/// Initializes a new <see cref="AccelerometerData"/>.
		/// </summary>
		public AccelerometerData()
		{

		}

		/// <summary>
		/// Initializes a new <see cref="AccelerometerData"/> for the specified values. 
		/// </summary>
		public AccelerometerData(double x, double y, double z) : this((float)x, (float)y, (float)z)
		{

		}

		/// <summary>
		/// Initializes a new <see cref="AccelerometerData"/> for the specified values. 
		/// </summary>
		/// <param name="x">The acceleration in the X Axis.</param>
		/// <param name="y">The acceleration in the Y Axis.</param>
		/// <param name="z">The acceleration in the Z Axis.</param>
		public AccelerometerData(float x, float y, float z)
		{
			// Equality and hashing depend only on this vector, so two readings with equal
			// components compare equal.
			Acceleration = new Vector3(x, y, z);
		}

		#endregion

		/// <summary>
		/// Determines whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="obj">The object to compare with the current object.</param>
		public override bool Equals(object obj) => (obj is AccelerometerData reading) && Equals(reading);

		/// <summary>
		/// Determines whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="other">The object to compare with the current object.</param>
		public bool Equals(AccelerometerData other) => Acceleration.Equals(other?.Acceleration);

		/// <summary>
		/// Determines whether specified <see cref="AccelerometerData"/> instances are considered equal.
		/// </summary>
		/// <param name="left">The first <see cref="AccelerometerData"/> instance to compare.</param>
		/// <param name="right">The second <see cref="AccelerometerData"/> instance to compare.</param>
		public static bool operator ==(AccelerometerData left, AccelerometerData right) => left is null ? right is null : left.Equals(right);

		/// <summary>
		/// Determines whether specified <see cref="AccelerometerData"/> instances are not considered equal.
		/// </summary>
		/// <param name="left">The first <see cref="AccelerometerData"/> instance to compare.</param>
		/// <param name="right">The second <see cref="AccelerometerData"/> instance to compare.</param>
		public static bool operator !=(AccelerometerData left, AccelerometerData right) => !(left == right);

		/// <summary>
		/// Serves as a hash function for a particular type. 
		/// </summary>
		public override int GetHashCode() => Acceleration.GetHashCode();

		/// <summary>
		/// Returns a string that represents the current object. 
		/// </summary>
		public override string ToString() => $"{nameof(Acceleration.X)}: {Acceleration.X}, {nameof(Acceleration.Y)}: {Acceleration.Y}, {nameof(Acceleration.Z)}: {Acceleration.Z}";
	}
}
