using Newtonsoft.Json;

namespace RalvoLio.Models.Features
{
    /// <summary>
    /// Every property is JsonRequired, so deserialization throws on any missing field. InOutSense
    /// is written as its name, so renaming a member breaks stored JSON.
    /// </summary>
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Width : Feature
    {
        //Point Center	location of the center of a cylinder with a diameter equal to the width, and extending for an unlimited distance

        [JsonRequired]
        public Point3 Center { get; set; }

        //Vector3 SurfaceNormal, a vector normal to some surface

        [JsonRequired]
        public Vector3 SurfaceNormal { get; set; }

        //double Size, size of width

        [JsonRequired]
        public double Size { get; set; }

        //InOutSense InOutSense is the feature an internal or external feature?

        [JsonRequired]
        [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
        public InOutSense InOutSense { get; set; }

    }
}
