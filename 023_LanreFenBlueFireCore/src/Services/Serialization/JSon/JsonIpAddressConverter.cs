using System;
using System.Net;
using Newtonsoft.Json;

namespace LanreFen.BlueFire.Core.Services.Serialization.JSon
{
    /// <summary>
    /// Writes an IP address as its text form (the default contract would read ScopeId, which
    /// throws for IPv4) and parses it back.
    /// </summary>
    public class JsonIpAddressConverter : JsonConverter
    {
        public override bool CanConvert(Type objectType)
        {
            return typeof(IPAddress).IsAssignableFrom(objectType);
        }

        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            writer.WriteValue(value.ToString());
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            return reader.TokenType == JsonToken.Null ? null : IPAddress.Parse((string)reader.Value);
        }
    }
}
