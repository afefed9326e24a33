/*
 * Holds one ASME composite feature control frame characteristic and maps its properties to JSON
 * through Newtonsoft attributes. Properties marked Required.Always must be present and non-null
 * when read. The supplemental plane vector and the two lists are left out when null. Clone gives a
 * copy with its own symbol, vector and lists.
 */
namespace BelleZa { // NoIndent
namespace SdcSchema { // NoIndent
namespace lanrefen { // NoIndent
namespace metr.characteristic.v1_0_0 { // NoIndent
using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
public partial class SdcASMECompositeFeatureControlFrame : ISdcASMECompositeFeatureControlFrame, ISdcBaseTolerance, ISdcBaseCharacteristic, lanrefen.generated.ISdcSerializable, System.ICloneable {
    public SdcASMECompositeFeatureControlFrame() {
    }

    /// <summary>
    /// Symbol, and SupplementalPlaneVector when set, must implement ICloneable, or the cast throws;
    /// Symbol must also be non-null. Strings, numbers and flags copy by assignment.
    /// </summary>
    public virtual object Clone() {
        return new SdcASMECompositeFeatureControlFrame() {
            Symbol = (ISdcToleranceSymbol)((System.ICloneable)Symbol).Clone(),
            ToleranceDatumPairs = ToleranceDatumPairs.ToList(),
            SupplementalPlaneVector = SupplementalPlaneVector != null ? (lanrefen.mt.v1_0_0.ISdcVector3)((System.ICloneable)SupplementalPlaneVector).Clone() : null,
            SeparateSimultaneousRequirement = SeparateSimultaneousRequirement,
            TolerancedFeatureIds = TolerancedFeatureIds.ToList(),
            Id = Id,
            CharacteristicId = CharacteristicId,
            Description = Description,
            IsKeyCharacteristic = IsKeyCharacteristic,
        };
    }

    [JsonProperty("characteristicId", Required=Required.Always)]
    public string CharacteristicId { get; set; } = "";

    [JsonProperty("description", Required=Required.Always)]
    public string Description { get; set; } = "";

    [JsonProperty("id", Required=Required.Always)]
    public ulong Id { get; set; }

    [JsonProperty("isKeyCharacteristic", Required=Required.Always)]
    public bool IsKeyCharacteristic { get; set; }

    [JsonProperty("separateSimultaneousRequirement", Required=Required.Always)]
    public bool SeparateSimultaneousRequirement { get; set; }

    [JsonProperty("supplementalPlaneVector", NullValueHandling=NullValueHandling.Ignore)]
    public lanrefen.mt.v1_0_0.ISdcVector3? SupplementalPlaneVector { get; set; }

    [JsonProperty("symbol", Required=Required.Always)]
    public ISdcToleranceSymbol Symbol { get; set; } = new SdcToleranceSymbol();

    /// <summary>
    /// With NullValueHandling.Ignore a null list is omitted on write, and a null on read is
    /// skipped, so the empty list set here stays.
    /// </summary>
    [JsonProperty("tolerancedFeatureIds", NullValueHandling=NullValueHandling.Ignore)]
    public List<ulong> TolerancedFeatureIds { get; set; } = new List<ulong>();

    [JsonProperty("toleranceDatumPairs", NullValueHandling=NullValueHandling.Ignore)]
    public List<ISdcASMEToleranceDatumSectionPair> ToleranceDatumPairs { get; set; } = new List<ISdcASMEToleranceDatumSectionPair>();
}
} // namespace metr.characteristic.v1_0_0
} // namespace lanrefen
} // namespace SdcSchema
} // namespace BelleZa
