namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides functionality for vibrating the device.
    /// </summary>
    [ApiCategory("Vibration")]
    public class DeviceVibration
    {
        /// <summary>
        /// Vibrates for a short duration.
        /// </summary>
        /// <remarks>
        /// `Vibrate` requires a single parameter; the duration of time that the device should 
        /// vibrate, in milliseconds. 
        /// </remarks>   
        /// <param name="milliseconds">the duration of time that the device should vibrate.</param>
        public void Vibrate(int milliseconds)
        {
            // The duration is passed through as given; no range check is applied here, so zero or
            // negative values reach the device unchanged.
            Device.PostMessage("vibration", "vibrate", milliseconds);
        }

        /// <summary>
        /// Stops the vibration if the device is currently vibrating.
        /// </summary>
        public void Cancel()
        {
            // Sent even when nothing is vibrating; the message carries no arguments.
            Device.PostMessage("vibration", "cancel");
        }
    }
}
