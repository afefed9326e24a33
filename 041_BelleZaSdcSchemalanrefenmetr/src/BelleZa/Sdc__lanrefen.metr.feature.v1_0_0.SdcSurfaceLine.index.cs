/*
 * Holds a surface line feature as center, direction and normal vectors, a length and an id, each a
 * required JSON property. Clone returns a copy whose vectors are cloned objects, not shared ones.
 */
namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.feature.v1_0_0 { // NoIndent
using Newtonsoft.Json;
public partial class SdcSurfaceLine : ISdcSurfaceLine, ISdcFeature, lanrefen.generated.ISdcSerializable, System.ICloneable {
    public SdcSurfaceLine() {
    }

    public virtual object Clone() {
        // Center, Vector and Normal must each be non-null and implement ICloneable, or Clone
        // throws. Length and Id copy by value.
        return new SdcSurfaceLine() {
            Center = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)Center).Clone(),
            Vector = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)Vector).Clone(),
            Length = Length,
            Normal = (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)Normal).Clone(),
            Id = Id,
        };
    }

    /// <summary>
    /// Required.Always makes Newtonsoft reject JSON in which center is missing or null.
    /// </summary>
    [JsonProperty("center", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    [JsonProperty("id", Required=Required.Always)]
    public ulong Id { get; set; }

    [JsonProperty("length", Required=Required.Always)]
    public double Length { get; set; }

    [JsonProperty("normal", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();

    [JsonProperty("vector", Required=Required.Always)]
    public lanrefen.mt.v1_0_0.ISdcVector3 Vector { get; set; } = new lanrefen.mt.v1_0_0.SdcVector3();
}
} // namespace metr.feature.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa
