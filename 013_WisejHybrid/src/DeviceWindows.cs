using System;
using System.Drawing;
using System.Linq;
using Wisej.Core;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides functionality for open a new local window.
    /// </summary>
    [ApiCategory("Navigation")]
    public class DeviceWindows
    {
        #region Life Cycle

        /// <summary>
        /// Creates a new instance of <see cref="DeviceWindows"/>.
        /// </summary>
        public DeviceWindows()
        {
            // Every instance registers its own listener, so two instances each raise their events
            // for the same device message.
            Device.RegisterEventListener("windows", args =>
            {
                // Event types other than the three below are ignored silently.
                switch (args.Type)
                {
                    case "message":
                        // The payload is passed to handlers as the raw string from the device,
                        // without parsing.
                        this.ReceivedMessage?.Invoke(this, args.Data);
                        break;

                    case "add":
                        // Data here is the identifier of the window that was added.
                        this.NewWindow?.Invoke(this, args.Data);
                        break;

                    case "remove":
                        // Data here is the identifier of the window that was removed.
                        this.ClosedWindow?.Invoke(this, args.Data);
                        break;
                }
            });
        }

        #endregion

        #region Events

        /// <summary>
        /// Occurs when a message is received.
        /// </summary>
        public event EventHandler<string> ReceivedMessage;

        /// <summary>
        /// Occurs when a window is opened.
        /// </summary>
        public event EventHandler<string> NewWindow;

        /// <summary>
        /// Occurs when the window is closed.
        /// </summary>
        public event EventHandler<string> ClosedWindow;

        #endregion

        #region Methods

        /// <summary>
        /// Tries to open a new local window and navigate to the specified <paramref name="url"/>.
        /// </summary>
        /// <param name="url">The URL of the window to open.</param>
        /// <param name="title">The title of the window.</param>
        /// <param name="location">The position of the window.</param>
        /// <param name="size">The size of the window.</param>
        /// <param name="minimumSize">The minimum size allowed for the window.</param>
        /// <param name="maximumSize">The maximum size allowed for the window.</param>
        /// <returns>A unique identifier that is assigned to the window.</returns>
        public string TryOpen(string url, string title = null, Point? location = null, Size? size = null, Size? minimumSize = null, Size? maximumSize = null)
        {
            // Each nullable value is serialized separately; a null argument becomes the JSON text
            // "null" rather than being omitted, so the device always receives all four positions
            // in a fixed order.
            var sizeJson = Newtonsoft.Json.JsonConvert.SerializeObject(size);
            var locationJson = Newtonsoft.Json.JsonConvert.SerializeObject(location);
            var minimumSizeJson = Newtonsoft.Json.JsonConvert.SerializeObject(minimumSize);
            var maximumSizeJson = Newtonsoft.Json.JsonConvert.SerializeObject(maximumSize);
            // The argument order matters: location comes before size here even though size was
            // serialized first, and the device reads them by position.
            var result = Device.PostModalMessage("windows", "open", url, title, locationJson, sizeJson, minimumSizeJson, maximumSizeJson);
            // The returned identifier comes straight from the device reply and is not validated
            // here.
            return result.Data;
        }

        /// <summary>
        /// Tries to close a local window that is currently open.
        /// </summary>
        /// <param name="id">The ID of the window to close.</param>
        /// <returns><b>true</b> if the window was closed; otherwise <b>false</b>.</returns>
        public bool TryClose(string id)
        {
            var result = Device.PostModalMessage("windows", "close", id);
            // The reply data is returned as the boolean result, so the device must answer with a
            // true or false value.
            return result.Data;
        }

        /// <summary>
        /// Gets an array with the IDs of all currently open windows.
        /// </summary>
        public string[] GetOpenWindows()
        {
            var result = Device.PostModalMessage("windows", "getWindows");
            // If the device replies with null data the deserializer returns null, so callers can
            // receive null instead of an empty array.
            return Newtonsoft.Json.JsonConvert.DeserializeObject<string[]>(result.Data);
        }

        /// <summary>
        /// Tries to post a message from this window to the specified window.
        /// </summary>
        /// <param name="id">The ID the target window.</param>
        /// <param name="data">The data to post to the target window.</param>
        public bool TryPostMessage(string id, string data)
        {
            var result = Device.PostModalMessage("windows", "postMessage", id, data);
            // The data string is forwarded as is; any structure inside it is up to the receiving
            // window.
            return result.Data;
        }

        /// <summary>
        /// Tries to set the title of the specified window. 
        /// </summary>
        /// <remarks>If the specified window is current window the title will be changed, otherwise the title will be cached and used when the window is opened.</remarks>
        /// <param name="id">The ID of the target window.</param>
        /// <param name="title">The new title.</param>
        public bool TrySetTitle(string id, string title)
        {
            // The same call serves both the current window and windows not yet opened, as
            // described in the remarks.
            var result = Device.PostModalMessage("windows", "setTitle", id, title);
            return result.Data;
        }

        #endregion
    }
}
