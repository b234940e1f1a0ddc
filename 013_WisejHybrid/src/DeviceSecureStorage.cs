using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Encrypted key/value storage held by the host.
    /// </summary>
    [ApiCategory(ApiCategory.Storage)]
    public class DeviceSecureStorage
    {
        #region Methods

        /// <summary>
        /// Returns a decrypted value from secured storage associated with the given key.
        /// </summary>
        /// <param name="key">Key</param>
        public string Get(string key)
        {
            // Waits for the host; the decrypted string is returned as the host sends it, null
            // included.
            var response = Device.PostModalMessage("secureStorage", "get", key);
            return response.Data;
        }

        /// <summary>
        /// Encrypts and sets the value associated with the key in the secure storage.
        /// </summary>
        /// <param name="key">Key</param>
        /// <param name="value">Value</param>
        public void Set(string key, string value)
        {
            // Fire-and-forget; no confirmation that the value was stored.
            Device.PostMessage("secureStorage", "set", key, value);
        }

        /// <summary>
        /// Removes the key from the secure storage.
        /// </summary>
        /// <param name="key">Key</param>
        public bool Remove(string key)
        {
            // Waits for the host, which reports with a boolean whether the key was removed.
            var response = Device.PostModalMessage("secureStorage", "remove", key);
            return response.Data;
        }

        /// <summary>
        /// Removes all keys from the secure storage.
        /// </summary>
        public void RemoveAll()
        {
            // Fire-and-forget; it returns before the host has cleared the storage.
            Device.PostMessage("secureStorage", "removeAll");
        }

        #endregion
    }
}
