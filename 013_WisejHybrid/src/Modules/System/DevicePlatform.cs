namespace Wisej.Hybrid.Modules.System
{
    /// <summary>
    /// Specifies the device's operating system.
    /// </summary>
    [ApiCategory("System")]
    public enum DevicePlatform
    {
        /// <summary>
        /// The device is iOS.
        /// </summary>
        iOS,

        /// <summary>
        /// The device is Windows.
        /// </summary>
        WinUI,

        /// <summary>
        /// The device is Windows Classic.
        /// </summary>
        UWP,

        /// <summary>
        /// The device runs Tizen.
        /// </summary>
        Tizen,

        /// <summary>
        /// The device is Apple TV.
        /// </summary>
        tvOS,

        /// <summary>
        /// The device is a Mac running Catalyst.
        /// </summary>
        MacCatalyst,

        /// <summary>
        /// The device is a Mac running AppKit.
        /// </summary>
        macOS,

        /// <summary>
        /// The device is Apple Watch.
        /// </summary>
        watchOS,

        /// <summary>
        /// The device platform is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// The device is Android.
        /// </summary>
        Android
    }
}
