using System;
using System.Buffers.Text;

using Wisej.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    ///  Provides methods for opening an app and checking its availability for opening with an URL scheme.
    /// </summary>
    /// <example>
    /// The following code example illustrates how to use the DeviceLauncher service:
    /// 
    /// var test = new DeviceLauncher();
    /// 
    /// if (test.CanOpen("maps")) 
    /// {
    ///     test.Open("maps");
    /// }
    /// </example>
	[ApiCategory("Navigation")]
    public class DeviceLauncher
    {
        /// <summary>
        /// Indicates if the device can open the url provided.
        /// </summary>
        /// <param name="url"></param>
        /// <returns></returns>
		public bool CanOpen(string url)
		{
			// Waits for the device's reply; the dynamic Data is converted to bool on return.
			var response = Device.PostModalMessage("launcher", "canOpen", url);

			return response.Data;
		}

        /// <summary>
        /// Open a url.
        /// </summary>
        /// <param name="url"></param>
		public void Open(string url)
		{
			// Only posts the request; no reply is awaited, so the caller can't tell whether the
			// url opened.
			Device.PostMessage("launcher", "open", url);
		}

        /// <summary>
        /// Opens content in the appropriate viewer.
        /// </summary>
        /// <param name="popoverTitle"></param>
        /// <param name="fileName"></param>
        /// <param name="fileData"></param>
		public void Open(string popoverTitle, string fileName, byte[] fileData)
		{
			// The file travels as base64 text, so the payload is about a third larger than
			// fileData.
			var base64 = Convert.ToBase64String(fileData);

			Device.PostMessage("launcher", "openFile", popoverTitle, fileName, base64);
		}
	}
}
