/*
 * Redirects reading of TOriginalType to TDestinationType. This converter applies only to exactly
 * TOriginalType, and the JSON is then deserialized as TDestinationType. Writing is not supported
 * and throws.
 */
using System;
using Newtonsoft.Json;
using System.IO;

namespace Internal.Schema.V1009
{
    internal class AliasConverter<TOriginalType, TDestinationType> : JsonConverter
    {
        public override void WriteJson(JsonWriter writer, object? value, JsonSerializer serializer)
        {
            throw new InvalidDataException("This writer should not kick in when writing, only when reading");
        }

        public override object? ReadJson(JsonReader reader, Type objectType, object? existingValue, JsonSerializer serializer)
        {
            return serializer.Deserialize<TDestinationType>(reader);
        }

        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(TOriginalType);
        }
    }
}
