/*
 * Converts IPEndPoint values to and from a JSON object with Address and Port entries; the address
 * goes through the calling serializer so any converter it has for IPAddress is used.
 */
using Newtonsoft.Json;
using System;
using System.Net;
using System.Net.Sockets;
using Newtonsoft.Json.Linq;

namespace LanreFen.BlueFire.Core.Services.Serialization.JSon
{
    public class JsonIpEndpointConverter : JsonConverter
    {
        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(IPEndPoint);
        }

        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            var endpoint = (IPEndPoint)value;

            var jObject = new JObject();
            jObject.Add("Address", JToken.FromObject(endpoint.Address, serializer));
            jObject.Add("Port", endpoint.Port);
        
            jObject.WriteTo(writer);
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            var jObject = JObject.Load(reader);

            var address = jObject["Address"].ToObject<IPAddress>(serializer);
            // Expects both keys; the port is read as a plain integer and passed to the IPEndPoint
            // constructor, which checks its range.
            var port = (int)jObject["Port"];

            return new IPEndPoint(address, port);
        }
    }
}
