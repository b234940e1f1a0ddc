namespace Wisej.Hybrid.Shared.Battery
{
    /// <summary>
    /// Specifies the battery's power source(s).
    /// </summary>
    [ApiCategory("Hardware")]
    public enum BatteryPowerSource
    {
        /// <summary>
        /// The power source is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// The device is running on battery.
        /// </summary>
        Battery,

        /// <summary>
        /// The device is connected to AC power.
        /// </summary>
        AC,

        /// <summary>
        /// The device is connected to USB power.
        /// </summary>
        Usb,

        /// <summary>
        /// The device is connected to wireless power.
        /// </summary>
        Wireless,
    }
}
