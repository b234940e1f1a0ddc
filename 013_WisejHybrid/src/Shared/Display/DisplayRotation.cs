namespace Wisej.Hybrid.Shared.Display
{
    /// <summary>
    /// Represents the rotation of a display.
    /// </summary>
    [ApiCategory("Display")]
    public enum DisplayRotation
    {
        /// <summary>
        /// Indicates that the orientation is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Specifies a rotation of 0.
        /// </summary>
        Rotation0,

        /// <summary>
        /// Specifies a rotation of 90.
        /// </summary>
        Rotation90,

        /// <summary>
        /// Specifies a rotation of 180.
        /// </summary>
        Rotation180,

        /// <summary>
        /// Specifies a rotation of 270.
        /// </summary>
        Rotation270
    }
}
