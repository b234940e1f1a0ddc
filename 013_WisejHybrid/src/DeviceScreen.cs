using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Screen capture and recording; recorded data arrives later through the Recording event.
    /// </summary>
    [ApiCategory(ApiCategory.Display)]
    public class DeviceScreen
    {
        #region Constructor

        public DeviceScreen()
        {
            // Recordings come back as events, not as the reply to StopRecording.
            Device.RegisterEventListener("screen", (e) =>
            {
                if (e.Type == "recording")
                {
                    // Only "recording" events are handled; other screen events are ignored.
                    this.ProcessRecording(e);
                }
            });
        }

        #endregion

        #region Properties

        public event EventHandler<MemoryStream> Recording;

        #endregion

        #region Methods

        private void ProcessRecording(DeviceEvent e)
        {
            // get the bytes.
            var bytes = Convert.FromBase64String(e.Data);

            // call the event handler.
            this.Recording?.Invoke(this, new MemoryStream(bytes));
        }

        /// <summary>
        /// Captures a photo and returns it.
        /// </summary>
        /// <returns>The captured image.</returns>
        public Image CapturePhoto()
        {
            // Blocks until the host sends back the captured image.
            var response = Device.PostModalMessage("screen", "capturePhoto", new object[0]);
            var bytes = Convert.FromBase64String((string)response.Data);
            using (var ms = new MemoryStream(bytes))
            {
                // Copied into a new Bitmap because an image from FromStream needs its stream open,
                // and this one is disposed on return.
                return new Bitmap(Image.FromStream(ms));
            }
        }

        /// <summary>
        /// Starts recording the screen.
        /// </summary>
        /// <returns>True if the screen is recording.</returns>
        public bool StartRecording(bool microphone = false)
        {
            // The reply tells whether recording started; the microphone flag is forwarded as
            // given.
            var response = Device.PostModalMessage("screen", "startRecording", microphone);
            return response.Data;
        }

        /// <summary>
        /// Stops recording the screen and raises the <see cref="Recording"/> event.
        /// </summary>
        public void StopRecording()
        {
            // Returns at once; the data arrives later through Recording.
            Device.PostMessage("screen", "stopRecording", new object[0]);
        }

        #endregion
    }
}
