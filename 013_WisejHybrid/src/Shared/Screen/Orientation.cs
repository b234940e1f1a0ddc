namespace Wisej.Hybrid.Shared.Screen
{
    /// <summary>
    /// Represents the orientation of a display.
    /// </summary>
    [ApiCategory("Display")]
    public enum Orientation
    {
        /// <summary>
        /// Indicates that the orientation is unknown.
        /// </summary>
        Unknown,

        /// <summary>
        /// Portrait (vertical) orientation.
        /// </summary>
        Portrait,

        /// <summary>
        /// The device is in portrait (vertical) orientation but rotated 180 degrees from default portrait.
        /// </summary>
        PortraitUpSideDown,

        /// <summary>
        /// The device is in landscape (horizontal) orientation rotated 90 degrees counter-clockwise.
        /// </summary>
        LandscapeLeft,

        /// <summary>
        /// The device is in landscape (horizontal) orientation rotated 90 degrees clockwise.
        /// </summary>
        LandscapeRight,

        /// <summary>
        /// The device is laying horizontally, with the screen facing up.
        /// </summary>
        FaceUp,

        /// <summary>
        /// The device is laying horizontally, with the screen facing down.
        /// </summary>
        FaceDown
    }
}
