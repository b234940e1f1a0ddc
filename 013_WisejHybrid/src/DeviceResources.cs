using System;
using System.IO;
using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Loads resource files from the host as raw bytes.
    /// </summary>
    [ApiCategory(ApiCategory.Storage)]
    public class DeviceResources
    {
        /// <summary>
        /// Gets the resource named and returns a new stream with the data.
        /// </summary>
        /// <param name="resource">Name of the resource.</param>
        /// <returns>The resource as a memory stream.</returns>
        public MemoryStream GetStream(string resource)
        {
            // Each call makes a new round trip and returns a new stream positioned at 0.
            return new MemoryStream(this.GetBytes(resource));
        }

        /// <summary>
        /// Gets the resource named and returns its bytes.
        /// </summary>
        /// <param name="resource">Name of the resource.</param>
        /// <returns>The resource as an array of bytes.</returns>
        public byte[] GetBytes(string resource)
        {
            var response = Device.PostModalMessage("resources", "get", resource);
            // The host sends base64 text; a malformed or non-string reply throws here.
            return Convert.FromBase64String(response.Data);
        }
    }
}
