namespace Wisej.Hybrid.Shared.Communication
{
    /// <summary>
    /// Specifies the types of underlying networks that the system uses to send and receive data.
    /// </summary>
    [ApiCategory("Network")]
    public enum ConnectionProfile
    {
        /// <summary>
        /// The underlying network type is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// The communication is using bluetooth.
        /// <remarks>Supported on Android and iOS/iPadOS.</remarks>
        /// </summary>
        Bluetooth,

        /// <summary>
        /// The communication is using a cellular connection.
        /// <remarks>Supported on Android and iOS/iPadOS.</remarks>
        /// </summary>
        Cellular,

        /// <summary>
        /// The communication is using ethernet.
        /// <remarks>Supported on Android and iOS/iPadOS.</remarks>
        /// </summary>
        Ethernet,

        /// <summary>
        /// The communication is using WiFi or an unknown non-cellular type.
        /// <remarks>Supported on Android and iOS/iPadOS.</remarks>
        /// </summary>
        WiFi,
    }
}
