using Newtonsoft.Json;

namespace RalvoLio.Models.Features
{

    /// <summary>
    /// The polymorphic converter is attached here, so a Torus read or written through Newtonsoft
    /// goes through it. Every property is JsonRequired, so missing fields fail deserialization
    /// rather than defaulting to zero.
    /// </summary>
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class Torus : Feature
    {
        //Point Position location of the center of the torus

        [JsonRequired]
        public Point3 Position { get; set; }

        //Vector3 Axis the axis of rotation for the torus

        [JsonRequired]
        public Vector3 Axis { get; set; }

        //double MajorDiameter torus radial size

        [JsonRequired]
        public double MajorDiameter { get; set; }

        //double MinorDiameter torus cross sectional diameter

        [JsonRequired]
        public double MinorDiameter { get; set; }

        //InOutSense InOutSense is the feature an internal or external feature?

        [JsonRequired]
        [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
        public InOutSense InOutSense { get; set; }

    }
}
