namespace Wisej.Hybrid.Shared.Battery
{
    /// <summary>
    /// Specifies the battery's state.
    /// </summary>
    [ApiCategory("Hardware")]
    public enum BatteryState
    {
        /// <summary>
        /// Battery state is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Device is charging.
        /// </summary>
        Charging,

        /// <summary>
        /// Device is discharging.
        /// </summary>
        Discharging,

        /// <summary>
        /// Device is connected and battery is fully charged.
        /// </summary>
        Full,

        /// <summary>
        /// Device is connected but not being charged.
        /// </summary>
        NotCharging,

        /// <summary>
        /// Device doesn't have a battery.
        /// </summary>
        NotPresent,
    }
}
