using Wisej.Hybrid.Shared.Core;

namespace Wisej.Hybrid
{
    /// <summary>
    /// Key/value preferences kept by the host; a null sharedName is passed through as is on every
    /// call.
    /// </summary>
    [ApiCategory(ApiCategory.Storage)]
    public class DevicePreferences
    {
        /// <summary>
        /// Return a value from the shared preferences.
        /// </summary>
        /// <param name="key">The name of the preference to retrieve.</param>
        /// <param name="defaultValue">Default value to return if no preference exists.</param>        
        /// <returns>The value of the preference.</returns>
        public object Get(string key, object defaultValue, string sharedName = null)
        {
            // The default travels to the host, which chooses between it and the stored value.
            var response = Device.PostModalMessage("preferences", "get", key, defaultValue, sharedName);
            // The result is untyped; its runtime type depends on what the host returns.
            return response.Data;
        }

        /// <summary>
        /// Set a boolean value in the shared preferences.
        /// </summary>
        /// <param name="key">The name of the preference to modify.</param>
        /// <param name="value">The new value for the preference.</param>
        public void Set(string key, bool value, string sharedName = null)
        {
            // Fire-and-forget: a Get issued right after may be answered before this write has been
            // applied.
            Device.PostMessage("preferences", "set", key, value, sharedName);
        }

        /// <summary>
        /// Set a string value in the shared preferences.
        /// </summary>
        /// <param name="key">The name of the preference to modify.</param>
        /// <param name="value">The new value for the preference.</param>
        public void Set(string key, string value, string sharedName = null)
        {
            // Same "set" action as the boolean overload; only the value's type differs.
            Device.PostMessage("preferences", "set", key, value, sharedName);
        }

        /// <summary>
        /// Determines whether the shared preferences contain the key.
        /// </summary>
        /// <param name="key">The name of the preference to look for.</param>
        public bool ContainsKey(string key, string sharedName = null)
        {
            // Waits for the host; the reply must be a boolean for the implicit conversion.
            var response = Device.PostModalMessage("preferences", "contains", key, sharedName);
            return response.Data;
        }


        /// <summary>
        /// Removes a preference.
        /// </summary>
        /// <param name="key">The name of the preference to remove.</param>
        public void Remove(string key, string sharedName = null)
        {
            // Fire-and-forget; no result tells whether the key existed.
            Device.PostMessage("preferences", "remove", key, sharedName);
        }

        /// <summary>
        /// Removes all preferences.
        /// </summary>
        public void Clear(string sharedName = null)
        {
            // Clears only the named set when sharedName is given; null is forwarded unchanged.
            Device.PostMessage("preferences", "clear", sharedName);
        }
    }
}
