using System;
using System.Drawing;
using System.IO;
using Wisej.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides an abstraction across platforms for picking or taking a photo as well as picking or taking a video.
    /// </summary>
    /// <remarks>
    /// <para>Picking a Photo or Video</para>
    /// <para>
    /// The MediaPicker allows the user to pick a photo or video from their device based off settings that are applied.
    /// </para>
    /// <para>
    /// Taking a Photo or Video (Android, iOS and UWP)
    /// </para>
    /// <para>
    ///  The MediaPicker allows the user to take a photo or video with their camera
    /// </para>
    /// <para>
    ///  NOTE Taking photos and videos with the camera is currently not supported on Windows desktop applications where it will always return false. You should use
    /// a <see cref="HybridFileUpload"/> to implement that functionality.
    /// </para>
    /// </remarks>
    [ApiCategory("Media")]
    public class DeviceMedia
    {
        /// <summary>
        /// Null until CaptureSupported is first read; then holds the device's answer for this
        /// instance's lifetime.
        /// </summary>
        private bool? _captureSupported;

        /// <summary>
        /// Gets a value indicating whether the device supports capturing photo and video with camera.
        /// </summary>
        public bool CaptureSupported
        {
            get
            {
                if (!this._captureSupported.HasValue)
                {
                    // Only the first read asks the device; later reads return the cached value,
                    // even if the device's answer would change.
                    var response = Device.PostModalMessage("mediaPicker", "captureSupported");
                    this._captureSupported = response.Data;
                }

                return this._captureSupported.Value;
            }
        }

        /// <summary>
        /// Lets the user pick a photo from the device.
        /// </summary>
        /// <param name="maxWidth"></param>
        /// <param name="maxHeight"></param>
        /// <param name="quality"></param>
        /// <returns></returns>
        public Image PickPhoto(int maxWidth, int maxHeight, double quality = 1.0)
        {
            var response = Device.PostModalMessage("mediaPicker", "pickPhoto", maxWidth, maxHeight, quality);
            string base64 = response.Data;
            // A null or empty reply yields null instead of an image, so callers must check for
            // null.
            if (string.IsNullOrEmpty(base64))
                return null;

            // The stream is not disposed because Image.FromStream needs it open for the lifetime
            // of the image.
            return Image.FromStream(new MemoryStream(Convert.FromBase64String(base64)));
        }

        /// <summary>
        /// Lets the user take a photo with the camera.
        /// </summary>
        /// <param name="maxWidth"></param>
        /// <param name="maxHeight"></param>
        /// <param name="quality"></param>
        /// <param name="rotation"></param>
        /// <returns></returns>
        public Image CapturePhoto(int maxWidth, int maxHeight, float quality = 1.0f, float rotation = 0)
        {
            // Unlike PickPhoto, quality is a float here, and rotation is passed to the device
            // unchanged.
            var response = Device.PostModalMessage("mediaPicker", "capturePhoto", maxWidth, maxHeight, quality, rotation);
            string base64 = response.Data;
            if (string.IsNullOrEmpty(base64))
                return null;

            return Image.FromStream(new MemoryStream(Convert.FromBase64String(base64)));
        }

        /// <summary>
        /// Lets the user pick a video from the device.
        /// </summary>
        /// <returns></returns>
        public byte[] PickVideo()
        {
            // No size limit is given; the whole video arrives as one base64 string and is decoded
            // in memory.
            var response = Device.PostModalMessage("mediaPicker", "pickVideo");
            string base64 = response.Data;
            // A null or empty reply returns null rather than an empty array.
            if (string.IsNullOrEmpty(base64))
                return null;

            return Convert.FromBase64String(base64);
        }

        /// <summary>
        /// Lets the user record a video with the camera.
        /// </summary>
        /// <returns></returns>
        public byte[] CaptureVideo()
        {
            var response = Device.PostModalMessage("mediaPicker", "captureVideo");
            string base64 = response.Data;
            // A null or empty reply returns null, as in PickVideo.
            if (string.IsNullOrEmpty(base64))
                return null;

            return Convert.FromBase64String(base64);
        }

    }
}
