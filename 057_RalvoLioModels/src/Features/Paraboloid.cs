/*
 * Describes a paraboloid feature by position, axis, length, focal length and an InOutSense written
 * as its name. Each property is JsonRequired, so deserialization fails without it.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Paraboloid : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Position { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Axis { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Length { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double FocalLength { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }
    }
}
