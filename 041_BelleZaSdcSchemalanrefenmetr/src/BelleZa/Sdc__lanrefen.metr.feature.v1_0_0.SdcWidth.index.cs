/*
 * Holds a width feature as a center point, a surface normal, a size, an in/out sense and an id,
 * all required in JSON. Clone makes a copy with its own vector and sense objects.
 */
namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.feature.v1_0_0 { // NoIndent
using Newtonsoft.Json;
public partial class SdcWidth : ISdcWidth, ISdcFeature, lanrefen.generated.ISdcSerializable, System.ICloneable {
    public SdcWidth() {
    }

    public virtual object Clone() {
        // Center, SurfaceNormal and InOutSense must be non-null and implement ICloneable, or the
        // cast or Clone call throws. Size and Id copy by value.
        return new SdcWidth() {
            Center = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)Center).Clone(),
            SurfaceNormal = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)SurfaceNormal).Clone(),
            Size = Size,
            InOutSense = (ISdcInOutSense)((System.ICloneable)InOutSense).Clone(),
            Id = Id,
        };
    }

    [JsonProperty("center", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    [JsonProperty("id", Required=Required.Always)]
    public ulong Id { get; set; }

    [JsonProperty("inOutSense", Required=Required.Always)]
    public ISdcInOutSense InOutSense { get; set; } = new SdcInOutSense();

    [JsonProperty("size", Required=Required.Always)]
    public double Size { get; set; }

    [JsonProperty("surfaceNormal", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 SurfaceNormal { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();
}
} // namespace metr.feature.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa
