/*
 * Describes a cylinder feature by center, axis, diameter, length and an InOutSense serialized as
 * its name. All five are JsonRequired, so Json.NET rejects input that lacks any of them or sets
 * one to null.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Cylinder : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Center { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Axis { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Diameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Length { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }
    }
}
