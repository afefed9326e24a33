/*
 * Describes a circle feature by position, normal, diameter and an InOutSense, which
 * StringEnumConverter writes as its name. JsonRequired makes Json.NET reject input where any of
 * these is missing or null.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Circle : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Position { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Normal { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Diameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }
    }
}
