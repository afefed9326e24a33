/*
 * Holds a torus feature: position and axis vectors, major and minor diameters, an in/out sense and
 * an id, all required in JSON. Clone returns a copy with its own cloned vectors and sense object.
 */
namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.feature.v1_0_0 { // NoIndent
using Newtonsoft.Json;
public partial class SdcTorus : ISdcTorus, ISdcFeature, lanrefen.generated.ISdcSerializable, System.ICloneable {
    public SdcTorus() {
    }

    public virtual object Clone() {
        // Position, Axis and InOutSense must be non-null and implement ICloneable for the casts
        // and calls to succeed. The two diameters and Id copy by value.
        return new SdcTorus() {
            Position = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)Position).Clone(),
            Axis = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)Axis).Clone(),
            MajorDiameter = MajorDiameter,
            MinorDiameter = MinorDiameter,
            InOutSense = (ISdcInOutSense)((System.ICloneable)InOutSense).Clone(),
            Id = Id,
        };
    }

    [JsonProperty("axis", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Axis { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    [JsonProperty("id", Required=Required.Always)]
    public ulong Id { get; set; }

    /// <summary>
    /// An instance built in code starts with a default SdcInOutSense. JSON input must still supply
    /// inOutSense.
    /// </summary>
    [JsonProperty("inOutSense", Required=Required.Always)]
    public ISdcInOutSense InOutSense { get; set; } = new SdcInOutSense();

    [JsonProperty("majorDiameter", Required=Required.Always)]
    public double MajorDiameter { get; set; }

    [JsonProperty("minorDiameter", Required=Required.Always)]
    public double MinorDiameter { get; set; }

    [JsonProperty("position", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Position { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();
}
} // namespace metr.feature.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa
