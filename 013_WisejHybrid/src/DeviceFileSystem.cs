using System;
using Wisej.Hybrid.Core;

namespace Wisej.Hybrid {
    /// <summary>
    /// Service that reads and write strings and byte[] arrays to the filesystem.
    /// </summary>
    [ApiCategory("Storage")]
    public class DeviceFileSystem {

        /// <summary>
        /// Returns true if the file at the specified path exists.
        /// </summary>
        public bool Exists(string path) {
            // Waits modally for the device reply; the result is whatever boolean the device
            // returns in Data.
            var response = Device.PostModalMessage("fileSystem", "exists", path);
            return response.Data;
        }

        /// <summary>
        /// Reads the specified file into a byte[] array.
        /// </summary>
        public byte[] ReadBytes(string path) {
            var response = Device.PostModalMessage("fileSystem", "readBytes", path);
            // File bytes travel base64-encoded in the response; a null or malformed payload makes
            // FromBase64String throw.
            return Convert.FromBase64String(response.Data);
        }

        /// <summary>
        /// Writes the bytes to the specified file.
        /// </summary>
        public void WriteBytes(string path, byte[] bytes) {
            // Encoded to base64 for the message; a null array throws here before anything reaches
            // the device.
            var base64 = Convert.ToBase64String(bytes);
            // Sent modally so the call returns only after the device replies, and a read right
            // after sees the written data.
            Device.PostModalMessage("fileSystem", "writeBytes", path, base64);
        }

        /// <summary>
        /// Reads the specified file into a string.
        /// </summary>
        public string ReadText(string path) {
            var response = Device.PostModalMessage("fileSystem", "readText", path);
            return response.Data;
        }

        /// <summary>
        /// Writes the specified string to the file.
        /// </summary>
        public void WriteText(string path, string contents) {
            Device.PostModalMessage("fileSystem", "writeText", path, contents);
        }

        /// <summary>
        /// Creates a directory, if it doesn't exist.
        /// </summary>
        public void CreateDirectory(string path) {
            Device.PostModalMessage("fileSystem", "createDirectory", path);
        }

        /// <summary>
        /// Deletes the directory and any files and subdirectories inside it.
        /// </summary>
        public void DeleteDirectory(string path) {
            // Removes the whole tree in one call, so callers need no loop over the contents.
            Device.PostModalMessage("fileSystem", "deleteDirectory", path);
        }

        /// <summary>
        /// Returns the paths of all files from the given directory.
        /// </summary>
        public string[] GetFiles(string directory) {
            // Data is dynamic, so the return converts it to string[] at runtime and throws if the
            // device sends another shape.
            var response = Device.PostModalMessage("fileSystem", "getFiles", directory);
            return response.Data;
        }

        /// <summary>
        /// Deletes the specified file from the filesystem.
        /// </summary>
        public void DeleteFile(string path) {
            Device.PostModalMessage("fileSystem", "deleteFile", path);
        }
    }
}
