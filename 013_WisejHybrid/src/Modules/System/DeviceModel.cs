namespace Wisej.Hybrid.Modules.System
{
    /// <summary>
    /// Specifies the device type
    /// </summary>
    [ApiCategory("System")]
    public enum DeviceType
    {
        /// <summary>
        /// The device type is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// The device is a physical device like a phone.
        /// </summary>
        Physical,

        /// <summary>
        /// The device is a virtual/simulated device e.g. a emulator.
        /// </summary>
        Virtual
    }

    /// <summary>
    /// Specifies the app packaging model
    /// </summary>
    [ApiCategory("System")]
    public enum AppPackagingModel
    {
        /// <summary>
        /// The app is packaged.
        /// </summary>
        Packaged,

        /// <summary>
        /// The app is unpackaged.
        /// </summary>
        Unpackaged
    }
}
