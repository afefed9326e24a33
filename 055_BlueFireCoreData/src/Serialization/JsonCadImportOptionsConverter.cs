using System;
using BlueFire.Core.Data.Interfaces;
using BlueFire.Core.Data.Primitives;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace BlueFire.Core.Data.Serialization
{
    /// <summary>
    /// Reads ICadImportOptions as the concrete CadImportOptions. Writing is disabled, so the
    /// default serializer writes these values.
    /// </summary>
    public class JsonCadImportOptionsConverter : JsonConverter
    {
        private const string RefPropertyName = @"$ref";

        /// <inheritdoc />
        public override bool CanConvert(Type objectType) => objectType == typeof(ICadImportOptions);

        /// <inheritdoc />
        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            // A JSON null yields null without reading an object, because JObject.Load would fail
            // on a null token.
            if (reader.TokenType == JsonToken.Null)
                return null;

            // The whole object is buffered so it can be inspected for a reference before being
            // populated.
            var obj = JObject.Load(reader);

            if (IsRefObject(obj))
            {
                // This is a serialization mutation, which means we cannot resolve it indiscriminately.
                // This is how Newtonsoft.Json implements deserialization of cyclic references
                // with value preservation turned on. Value preservation adds JSON properties that
                // we cannot suppress with anything from the library. 

                return null;
            }

            // Always creates CadImportOptions, whatever the declared type of the target.
            var options = new CadImportOptions();

            // Populate fills the new instance through the same serializer settings, so nested
            // converters still apply.
            serializer.Populate(obj.CreateReader(), options);

            return options;
        }

        /// <inheritdoc />
        public override bool CanWrite => false;

        /// <inheritdoc />
        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer) => throw new NotSupportedException();

        private bool IsRefObject(JObject obj)
            => GetRefObjectValue(obj) is not null;

        /// <summary>
        /// Returns the reference id only when "$ref" is the object's sole property and holds a
        /// string. Any object with more properties is treated as ordinary data.
        /// </summary>
        private string? GetRefObjectValue(JObject obj)
        {
            if (obj.Count == 1)
            {
                var propValue = obj[RefPropertyName];

                if (propValue is { Type: JTokenType.String })
                {
                    return (string)propValue;
                }
            }

            return null;
        }
    }
}
