namespace Wisej.Hybrid.Modules.Permissions
{
    /// <summary>
    /// Represents the possible results for getting or requesting a given permission.
    /// </summary>
    [ApiCategory("Permissions")]
    public enum PermissionStatus
    {
        /// <summary>
        /// Indicates that the permission status is unknown.
        /// </summary>
        Unknown,
            
        /// <summary>
        /// Indicates that the permission was denied.
        /// </summary>
        Denied,
            
        /// <summary>
        /// Indicates that the device doesn't have the feature required for the permission.
        /// </summary>
        Disabled,
            
        /// <summary>
        /// Indicates that the permission has been granted.
        /// </summary>
        Granted,
            
        /// <summary>
        /// Indicates that use of the permission is restricted.
        /// </summary>
        Restricted,
            
        /// <summary>
        /// Indicates that the permission has been granted but only partially.
        /// </summary>
        Limited,
    }
}
