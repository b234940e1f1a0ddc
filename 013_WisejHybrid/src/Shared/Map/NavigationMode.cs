namespace Wisej.Hybrid.Shared.Map
{
    /// <summary>
    /// Values that define how to navigate to a location.
    /// </summary>
    [ApiCategory("Location")]
    public enum NavigationMode
    {
        /// <summary>
        /// No navigation required, used internally.
        /// </summary>
        None,

        /// <summary>
        /// Default navigation mode.
        /// </summary>
        Default,

        /// <summary>
        /// Navigate by bicycling.
        /// </summary>
        Bicycling,

        /// <summary>
        /// Navigate by driving.
        /// </summary>
        Driving,

        /// <summary>
        /// Navigate by public transit.
        /// </summary>
        Transit,

        /// <summary>
        /// Navigate by walking.
        /// </summary>
        Walking,
    }
}
