/*
 * Describes a pocket feature by position, direction and an InOutSense written as its enum name.
 * All three are JsonRequired, so missing or null input values fail deserialization.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Pocket : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Position { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Direction { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }
    }
}
