/*
 * Describes a helical gear feature: its placement through origin, axis and clocking vector, plus
 * tooth count, pressure angle, normal module, face width, profile shift, and root and tip
 * diameters. Enum properties are written as their names. Properties marked JsonRequired make
 * deserialization fail when they are missing or null.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace RalvoLio.Models.Features
{
    [JsonConverter(typeof(PolymorphicJsonConverter<Feature>))]
    public class HelicalGear : Feature
    {
        [Newtonsoft.Json.JsonRequired]
        public Point3 Origin { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 Axis { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public Vector3 ClockingVector { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double NumberOfTeeth { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public InOutSense InOutSense { get; set; }

        /// <summary>
        /// Optional: nullable and marked NullValueHandling.Ignore, so input may omit it and a null
        /// value is left out of the output. HelixDirection and PressureAngleRight below follow the
        /// same rule.
        /// </summary>
        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public double? HelixAngleInDegrees { get; set; }

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        [JsonConverter(typeof(StringEnumConverter))]
        public HelixDirectionType? HelixDirection { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double PressureAngle { get; set; }

        [JsonProperty(NullValueHandling = NullValueHandling.Ignore)]
        public double? PressureAngleRight { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double NormalModule { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double FaceWidth { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double ProfileShiftCoefficient { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double RootDiameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        public double TipDiameter { get; set; }

        [Newtonsoft.Json.JsonRequired]
        [JsonConverter(typeof(StringEnumConverter))]
        public CountingDirectionType CountingDirection { get; set; }
    }
}
