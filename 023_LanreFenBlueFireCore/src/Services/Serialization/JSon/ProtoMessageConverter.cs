/*
 * Routes every IMessage type through the protobuf JSON mapping instead of Json.NET's contracts.
 * Writing emits the formatter's text raw, and reading buffers the token, re-serializes it
 * compactly and parses it against the target type's descriptor.
 */
using System;
using System.Reflection;
using Google.Protobuf;
using Google.Protobuf.Reflection;
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;

namespace LanreFen.BlueFire.Protos.ProtoBufUtilities
{
    /// <summary>
    /// Lets Json.NET write and read generated protobuf messages (LanreFen.HW.*) through the
    /// protobuf JSON mapping of their descriptors.
    /// </summary>
    public class ProtoMessageConverter : JsonConverter
    {
        public override bool CanConvert(Type objectType)
        {
            return typeof(IMessage).IsAssignableFrom(objectType);
        }

        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            // WriteRawValue inserts the text unquoted, so the message nests as a JSON object
            // rather than a string.
            writer.WriteRawValue(JsonFormatter.Default.Format((IMessage)value));
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            if (reader.TokenType == JsonToken.Null)
                return null;
            var json = JToken.Load(reader).ToString(Formatting.None);
            // The descriptor comes from the generated class's public static Descriptor property,
            // found by reflection.
            var descriptor = (MessageDescriptor)objectType
                .GetProperty("Descriptor", BindingFlags.Public | BindingFlags.Static)
                .GetValue(null);
            return JsonParser.Default.Parse(json, descriptor);
        }
    }
}
