using System;

using Newtonsoft.Json.Linq;

using Wisej.Core;
namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides methods for setting and responding to local notifications.
    /// You can use alerts to display a message to the user, play a sound, or badge your app's icon.
    /// </summary>
    [ApiCategory("Notifications")]
    public class DeviceLocalNotification
    {
        public DeviceLocalNotification() {

            // Each instance adds its own listener, so each one raises Presented and Responded for
            // the same notification.
            Device.RegisterEventListener("localNotification", (e) => {

                // Data is parsed before the switch, so messages of any type are parsed; the parsed
                // object becomes the event argument as is.
                var data = JSON.Parse(e.Data);
                switch (e.Type) {

                    case "presented":

                        // a notification is being presented.
                        Presented?.Invoke(this, data);
                        break;

                    // "update" covers both a notification arriving in foreground and a tap that
                    // opened the app.
                    case "update":

                        // a notification was triggered and the app is in foreground,
                        // or the user clicked on the notification to open the app.
                        Responded?.Invoke(this, data);
                        break;
                }
            });
        }

        /// <summary>
        /// Notifies that a local notification is being presented.
        /// </summary>
        /// <remarks>
        /// This event is fired when the application is in foreground and a local notification is displayed to the user.
        /// </remarks>
		public event EventHandler<object> Presented;

        /// <summary>
        /// Notifies that a user has tapped on a local notification.
        /// </summary>
		public event EventHandler<object> Responded;

        /// <summary>
        /// Schedule a local notification.
        /// </summary>
        /// <param name="title"></param>
        /// <param name="body"></param>
        /// <param name="dateTime"></param>
        /// <param name="badge">Pass a positive value to set the icon's badge number.</param>
        public void Schedule(string title, string body, DateTime dateTime, int badge = -1)
        {
            // The default badge of -1 is sent unchanged; dateTime is sent without converting its
            // Kind.
            Device.PostMessage("localNotification", "schedule", title, body, dateTime, badge);
        }
    }
}
