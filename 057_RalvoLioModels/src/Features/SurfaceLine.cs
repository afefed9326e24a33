/*
 * Describes a line feature by center, direction vector, length and a normal vector. Unlike
 * DerivedLine it adds the normal, and all four are required in JSON.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class SurfaceLine : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Center { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Vector { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double Length { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Normal { get; set; }
    }
}
