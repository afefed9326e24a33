/*
 * Shared Json.NET configuration for the schema types, with thin wrappers that apply it and turn a
 * null result into an InvalidDataException. The settings are one static instance, used by every
 * wrapper and by the JsonSerializer property. After ModifyDefaultSettings runs, the library
 * defaults use the same instance.
 */
using System.Collections.Generic;
using System.IO;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using Newtonsoft.Json.Serialization;

namespace Internal.Schema.V1009
{
    public static class JsonConvert
    {


        /// <summary>
        /// Camel casing leaves dictionary keys and attribute-specified names unchanged. Nulls are
        /// omitted and dates are written as ISO in UTC. Json.NET uses the first listed converter
        /// whose CanConvert accepts a type.
        /// </summary>
        public static readonly JsonSerializerSettings JsonSerializerSettings = new JsonSerializerSettings
        {
            ContractResolver = new CamelCasePropertyNamesContractResolver()
            {
                NamingStrategy = new CamelCaseNamingStrategy(false, false)
            },
            NullValueHandling = NullValueHandling.Ignore,
            DateFormatHandling = DateFormatHandling.IsoDateFormat,
            DateTimeZoneHandling = DateTimeZoneHandling.Utc,
            ReferenceLoopHandling = ReferenceLoopHandling.Serialize,
            Converters = new List<Newtonsoft.Json.JsonConverter>()
            {
                new SdcTimestampConverter(),
                new RefConverter(),
                new SdcVectorConverter(),
                new SdcTypeConverter(),
                new ToolEndPathConverter(),
                new StringEnumConverter()
            }
        };

        public static void ModifyDefaultSettings()
        {
            // Process-wide: after this call, any Json.NET call without explicit settings uses this
            // same instance.
            Newtonsoft.Json.JsonConvert.DefaultSettings = () => JsonSerializerSettings;
        }

        /// <summary>
        /// Creates a new serializer on each access.
        /// </summary>
        public static JsonSerializer JsonSerializer => JsonSerializer.CreateDefault(JsonSerializerSettings);

        public static T DeserializeObject<T>(string json)
        {
            var o = Newtonsoft.Json.JsonConvert.DeserializeObject<T>(json, JsonSerializerSettings);
            // This branch is also reached for the JSON literal null, so these wrappers never
            // return null.
            if (o == null)
            {
                throw new InvalidDataException("Provided JSON is either invalid or does not match type " + typeof(T).Name);
            }

            return o;
        }

        public static object DeserializeObject(string json)
        {
            var o = Newtonsoft.Json.JsonConvert.DeserializeObject(json, JsonSerializerSettings);
            if (o == null)
            {
                throw new InvalidDataException("Provided JSON is invalid " + json);
            }
            return o;
        }

        public static string SerializeObject(object obj)
        {
            return Newtonsoft.Json.JsonConvert.SerializeObject(obj, JsonSerializerSettings);
        }

        /// <summary>
        /// Used by PolymorphicJsonConverter to find members marked JsonExtensionData, including
        /// inherited attributes.
        /// </summary>
        public static bool IsJsonExtensionData(this JsonProperty property)
        {
            return property.AttributeProvider != null
                   && property.AttributeProvider
                       .GetAttributes(typeof(JsonExtensionDataAttribute), true)
                       .Count > 0;
        }
    }
}
