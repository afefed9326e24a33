/*
 * Describes a sphere feature by position, diameter and an InOutSense written as its name, and all
 * three are required when Json.NET reads it.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Sphere : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Position { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Diameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }
    }
}
