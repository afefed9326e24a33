/*
 * Describes a cone feature by center, axis, size at the center, angle from axis to surface, length
 * and an InOutSense written as its enum name. Every property is JsonRequired, so deserialization
 * fails if one is missing or null.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Cone : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Center { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Axis { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double SizeAtCenter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double AngleFromAxisToSurface { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Length { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }
    }
}
