/*
 * Describes a point feature that carries a normal direction; both position and normal are required
 * in JSON.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class OrientedPoint : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Position { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Normal { get; set; }
    }
}
