using Newtonsoft.Json;

namespace Wisej.Hybrid.Core.Converters
{
    /// <summary>
    /// Converts an image path and sends a fully qualified URL for mobile.
    /// </summary>
    internal class HybridImageSourceConverter : JsonConverter<string>
    {
        /// <summary>
        /// Reading is not supported; the existing value is returned unchanged.
        /// </summary>
        public override string ReadJson(JsonReader reader, System.Type objectType, string existingValue, bool hasExistingValue, JsonSerializer serializer)
        {
            return existingValue;
        }

        public override void WriteJson(JsonWriter writer, string value, JsonSerializer serializer)
        {
            // Null or empty paths write nothing, so no URL is generated for an empty path.
            if (!string.IsNullOrEmpty(value))
            {
                // The path is turned into a URL so the mobile client can load it from the server.
                serializer.Serialize(writer, ImageHelper.GetImageUrl(value));
            }
        }
    }
}
