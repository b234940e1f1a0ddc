namespace Wisej.Hybrid.Shared.Communication
{
    /// <summary>
    /// Specifies the values for the current network access.
    /// </summary>
    [ApiCategory("Network")]
    public enum NetworkAccess
    {
        /// <summary>
        /// Unknown network access.
        /// </summary>
        Unknown,

        /// <summary>
        /// No network acess.
        /// </summary>
        None,

        /// <summary>
        /// Local network access - limited i.e. Bluetooth, NFC.
        /// </summary>
        Local,

        /// <summary>
        /// Constrained internet access
        /// </summary>
        ConstrainedInternet,

        /// <summary>
        /// Internet Access.
        /// </summary>
        Internet
    }
}
