/*
 * Relays device sensor readings to .NET events and sends commands that query, start and stop
 * sensors. The constructor registers one listener for "sensor" messages. Each message's type name
 * is parsed case-insensitively into a SensorType, its JSON data is deserialized into the matching
 * event args, and then the generic ReadingChanged event fires with the raw data. IsSupported and
 * IsMonitoring wait for a modal reply, while Start and Stop post without one.
 */
using System;
using Newtonsoft.Json;
using Wisej.Hybrid.Shared.Core;
using Wisej.Hybrid.Shared.Sensors;

namespace Wisej.Hybrid {
	/// <summary>
	/// Get acces to the device sensors.
	/// </summary>
	[ApiCategory("Sensors")]
	public class DeviceSensors {

		public DeviceSensors() {
			Device.RegisterEventListener("sensor", (e) => {
				// determine the type of sensor.
				var type = (SensorType)Enum.Parse(typeof(SensorType), e.Type, true);

				// fire events for that specific sensor.
				switch (type) {
					// Shake carries no reading, so e.Data is not read for it.
					case SensorType.Shake:
						Shake?.Invoke(this, EventArgs.Empty);
						break;

					case SensorType.Accelerometer:
						AccelerometerChanged?.Invoke(this, JsonConvert.DeserializeObject<AccelerometerChangedEventArgs>(e.Data));
						break;

					case SensorType.Barometer:
						BarometerChanged?.Invoke(this, JsonConvert.DeserializeObject<BarometerChangedEventArgs>(e.Data));
						break;

					case SensorType.Compass:
						CompassChanged?.Invoke(this, JsonConvert.DeserializeObject<CompassChangedEventArgs>(e.Data));
						break;

					case SensorType.Gyroscope:
						GyroscopeChanged?.Invoke(this, JsonConvert.DeserializeObject<GyroscopeChangedEventArgs>(e.Data));
						break;

					case SensorType.Magnetometer:
						MagnetometerChanged?.Invoke(this, JsonConvert.DeserializeObject<MagnetometerChangedEventArgs>(e.Data));
						break;

					case SensorType.Orientation:
						OrientationSensorChanged?.Invoke(this, JsonConvert.DeserializeObject<OrientationSensorChangedEventArgs>(e.Data));
						break;
				}

				// fire the generic ReadingChanged event.
				ReadingChanged?.Invoke(this, new SensorChangedEventArgs(type, e.Data));
			});
		}

		/// <summary>
		/// Still raised after every sensor-specific event, for each message.
		/// </summary>
		[Obsolete("This event will be removed in future releases in favor of sensor-specific events.")]
		public event EventHandler<SensorChangedEventArgs> ReadingChanged;
		public event EventHandler<CompassChangedEventArgs> CompassChanged;
		public event EventHandler<AccelerometerChangedEventArgs> AccelerometerChanged;
		public event EventHandler<GyroscopeChangedEventArgs> GyroscopeChanged;
		public event EventHandler<MagnetometerChangedEventArgs> MagnetometerChanged;
		public event EventHandler<BarometerChangedEventArgs> BarometerChanged;
		public event EventHandler<OrientationSensorChangedEventArgs> OrientationSensorChanged;
		public event EventHandler Shake;

		public bool IsSupported(SensorType type) {
			// The sensor is sent as its integer enum value, so the device side must number
			// SensorType the same way.
			var response = Device.PostModalMessage("sensor", "isSupported", (int)type);
			return response.Data;
		}

		public bool IsMonitoring(SensorType type) {
			var response = Device.PostModalMessage("sensor", "isMonitoring", (int)type);
			return response.Data;
		}

		/// <summary>
		/// Readings arrive later through the listener registered in the constructor, not as a
		/// return value.
		/// </summary>
		public void Start(SensorType type) {
			Device.PostMessage("sensor", "start", (int)type);
		}

		public void Stop(SensorType type) {
			Device.PostMessage("sensor", "stop", (int)type);
		}
	}
}
