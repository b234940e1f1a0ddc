namespace Wisej.Hybrid.Shared.Battery
{
    /// <summary>
    /// Specifies the device's energy manager status.
    /// </summary>
    [ApiCategory("Hardware")]
    public enum EnergySaverStatus
    {
        /// <summary>
        /// Energy manager status is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Energy manager is turned on.
        /// </summary>
        On,

        /// <summary>
        /// Energy manager is turned off.
        /// </summary>
        Off
    }
}
