namespace Wisej.Hybrid.Modules.System
{
    /// <summary>
    /// Specifies the device's idiom.
    /// </summary>
    [ApiCategory("System")]
    public enum DeviceIdiom
    {
        /// <summary>
        /// The device is a phone.
        /// </summary>
        Phone,

        /// <summary>
        /// The device is a tablet.
        /// </summary>
        Tablet,

        /// <summary>
        /// The device is a desktop, laptop, or notebook.
        /// </summary>
        Desktop,

        /// <summary>
        /// The device is connected to a television or projector.
        /// </summary>
        TV,

        /// <summary>
        /// The device is a wearable device like a smart watch.
        /// </summary>
        Watch,

        /// <summary>
        /// The device's idiom is unknown or a type that isn't listed in this enum.
        /// </summary>
        Unknown
    };
}
