/*
 * Serializes Image values to JSON as the URL string from ImageHelper.GetImageUrl; reading leaves
 * the existing value unchanged.
 */
using System.Drawing;
using Newtonsoft.Json;

namespace Wisej.Hybrid.Core.Converters
{
  internal class HybridImageConverter : JsonConverter<Image>
    {
        public override Image ReadJson(JsonReader reader, System.Type objectType, Image existingValue, bool hasExistingValue, JsonSerializer serializer)
        {
            // The incoming token is not parsed; the value already held is returned.
            return existingValue;
    }

        public override void WriteJson(JsonWriter writer, Image value, JsonSerializer serializer)
        {
            if (value != null)
            {
                serializer.Serialize(writer, ImageHelper.GetImageUrl(value));
            }
    }
    }
}
