using System;
using System.Collections.Generic;
using System.Linq;
using Wisej.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Provides methods for sharing content between the running application and other applications on the device. 
    /// </summary>
    [ApiCategory("Sharing")]
    public class DeviceSharing
    {
        /// <summary>
        /// Shares the text.
        /// </summary>
        /// <param name="title">The title of the dialog presented when sharing; some applications may choose to ignore this property.</param>
        /// <param name="text">The value to share.</param>
        public void ShareText(string title, string text)
        {
            // The message is only posted; nothing returns to tell whether the device showed the
            // dialog or the user completed the share.
            Device.PostMessage("sharing", "shareText", new object[] {
                title,
                text
            });
        }

        /// <summary>
        /// Shares the URI.
        /// </summary>
        /// <param name="title">The title of the dialog presented when sharing; some applications may choose to ignore this property.</param>
        /// <param name="uri">The value to share.</param>
        public void ShareUri(string title, string uri)
        {
            Device.PostMessage("sharing", "shareUri", new object[] {
                title,
                uri
            });
        }

        /// <summary>
        /// Shares files.
        /// </summary>
        /// <param name="title">The title of the dialog presented when sharing; some applications may choose to ignore this property.</param>
        /// <param name="files">The files to share.</param>
        public void ShareFiles(string title, Dictionary<string, System.IO.Stream> files)
        {
            // The base64 content is the dictionary key and the extension is the value, so two
            // files with identical bytes collide and the later one replaces the earlier.
            var data = new Dictionary<string, string>();
            foreach (var kvp in files)
            {
                using (var memoryStream = new System.IO.MemoryStream())
                {
                    // Only the extension of each file name reaches the device; the rest of the
                    // name is dropped.
                    var extension = System.IO.Path.GetExtension(kvp.Key);
                    // CopyTo reads from the stream's current position, so a stream that was
                    // already read returns nothing; the caller's streams are not disposed here.
                    kvp.Value.CopyTo(memoryStream);
                    data[Convert.ToBase64String(memoryStream.ToArray())] = extension;
                }
            }
            // The file map is sent as a JSON string inside the argument array rather than as a
            // nested object.
            Device.PostMessage("sharing", "shareFiles", new object[] {
                title,
                JSON.Stringify(data, false)
            });
        }
    }
}
