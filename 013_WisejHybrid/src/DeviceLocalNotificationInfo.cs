using Wisej.Core;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides information on local notifications.
    /// </summary>
	[ApiCategory("Notifications")]
    public class DeviceLocalNotificationInfo : DeviceInfoBase
	{
		public DeviceLocalNotificationInfo() : base("localNotification")
		{
		}

		public override void OnWebUpdate(dynamic info)
		{
			// The dynamic payload is stored unchanged as object, so readers must cast it or use
			// dynamic.
			this.Notification = info;
		}

        /// <summary>
        /// Gets or sets the local notification.
        /// </summary>
		public object Notification { get; internal set; }

    }
}
