/*
 * Describes an ellipse feature by position, normal, major and minor diameters, major axis vector
 * and an InOutSense written as its enum name. All six properties are JsonRequired, so a missing or
 * null value makes deserialization fail.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Ellipse : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Position { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Normal { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double MajorDiameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double MinorDiameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 MajorAxisVector { get; set; }
    }
}
