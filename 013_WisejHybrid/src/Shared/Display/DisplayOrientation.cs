namespace Wisej.Hybrid.Shared.Display
{
    /// <summary>
    /// Represents the orientation of a display.
    /// </summary>
    [ApiCategory("Display")]
    public enum DisplayOrientation
    {
        /// <summary>
        /// Indicates that the orientation is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Specifies a vertical orientation.
        /// </summary>
        Portrait,

        /// <summary>
        /// Landscape (horizontal) orientation.
        /// </summary>
        Landscape
    }
}
