using Wisej.Hybrid.Modules.Permissions;
using Wisej.Hybrid.Shared.Permissions;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Queries and requests native permissions; every call waits for the host's reply.
    /// </summary>
    [ApiCategory(ApiCategory.Permissions)]
    public class DevicePermissions
    {
        /// <summary>
        /// Gets the handler name.
        /// </summary>
        string _handler { get => "permission"; }

        /// <summary>
        /// Prompts the user for permissions (if needed).
        /// </summary>
        /// <param name="type">Type of permission</param>
        public PermissionStatus Request(PermissionType type)
        {
            // Waits while the user answers the native prompt; the numeric reply is cast to
            // PermissionStatus.
            var response = Device.PostModalMessage(_handler, "request", type);
            // The cast requires the host's value to match the PermissionStatus numbering.
            return (PermissionStatus)response.Data;
        }

        /// <summary>
        /// Check its status.
        /// </summary>
        /// <param name="type">Type of permission</param>
        public PermissionStatus Check(PermissionType type)
        {
            var response = Device.PostModalMessage(_handler, "check", type);
            return (PermissionStatus)response.Data;
        }


        /// <summary>
        /// Determine whether you should show UI with rationale for requesting a permission.
        /// </summary>
        /// <param name="type">Type of permission</param>
        public bool ShouldShowRationale(PermissionType type)
        {
            var response = Device.PostModalMessage(_handler, "shouldShowRationale", type);
            // The reply is converted implicitly, so the host must answer with a boolean.
            return response.Data;
        }
    }
}
