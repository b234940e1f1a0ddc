namespace Wisej.Hybrid.Shared.Geolocation
{
    /// <summary>
    /// Specifies the values of the reference system to use for specifying the altitude.
    /// </summary>
    [ApiCategory("Location")]
    public enum AltitudeReferenceSystem
    {
        /// <summary>
        /// The system is unspecified.
        /// </summary>
        Unspecified,

        /// <summary>
        /// The altitude is specified as a height above terrain.
        /// </summary>
        Terrain,

        /// <summary>
        /// The altitude is specified as a height about is the WGS84 ellipsoid.
        /// </summary>
        Ellipsoid,

        /// <summary>
        /// The altitude is specified as a height above the geoid, which is a close
        /// approximation of sea level.
        /// </summary>
        Geoid,

        /// <summary>
        /// The altitude is specified as a height above the standard map surface of the device.
        /// </summary>
        Surface
    }
}
