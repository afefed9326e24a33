namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.feature.v1_0_0 { // NoIndent
using Newtonsoft.Json;
public partial class SdcSurface : ISdcSurface, ISdcFeature, lanrefen.generated.ISdcSerializable, System.ICloneable {
    public SdcSurface() {
    }

    /// <summary>
    /// The copy holds only Id, so it shares no state with the source.
    /// </summary>
    public virtual object Clone() {
        return new SdcSurface() {
            Id = Id,
        };
    }

    /// <summary>
    /// Required.Always makes deserialization fail when "id" is absent.
    /// </summary>
    [JsonProperty("id", Required=Required.Always)]
    public ulong Id { get; set; }
}
} // namespace metr.feature.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa
