using System.Linq;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides information about the current local window.
    /// </summary>
    [ApiCategory("Navigation")]
    public class DeviceWindowsInfo : DeviceInfoBase
    {
        #region Life Cycle

        /// <summary>
        /// Creates a new instance of <see cref="DeviceWindowsInfo"/>.
        /// </summary>
        public DeviceWindowsInfo() : base("windows")
        {

        }

        #endregion

        #region Methods

        /// <summary>
        /// Updates the information from the web server.
        /// </summary>
        public override void OnWebUpdate(dynamic info)
        {
            // Only the window identifier is read from the update; other fields in the dynamic info
            // are ignored, and a missing field yields null.
            this.Id = info.windowId;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Gets the window id.
        /// </summary>
        public string Id { get; set; }

        #endregion


    }
}
