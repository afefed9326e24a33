/*
 * Describes a line feature by center point, direction vector and length, and all three are
 * required when it is read from JSON.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class DerivedLine : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Center { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Vector { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Length { get; set; }
    }
}
