namespace Wisej.Hybrid.Shared.Geolocation
{
    /// <summary>
    /// Values that specify units of measure
    /// </summary>
    [ApiCategory("Location")]
    public enum DistanceUnits
    {
        /// <summary>
        /// Specifies kilometers.
        /// </summary>
        Kilometers,

        /// <summary>
        /// Specifies miles.
        /// </summary>
        Miles
    }
}
