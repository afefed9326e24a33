/*
 * Describes one datum reference cell as a JSON-mapped record. It holds the datum ids it names, an
 * optional modifier, an optional boundary value, a list of degree-of-freedom codes and two
 * required flags. Properties without Required.Always can be missing from the input; they then keep
 * their defaults. SdcJsonType returns the constant type tag, and Clone builds a new instance from
 * the current values.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[JsonObject]
public class SdcASMEDatumReferenceCell : ISdcASMEDatumReferenceCell
{
        [JsonIgnore]
                public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMEDatumReferenceCell-1.0.0";

    [JsonIgnore]
        public const string SdcBareTypeName = "ASMEDatumReferenceCell";


    /// <summary>
    /// Writing skips a null list. Reading a missing or null value keeps the empty default, so code
    /// can iterate without a null check.
    /// </summary>
    [JsonProperty("datumIds", NullValueHandling = NullValueHandling.Ignore)]
    public List<ulong> DatumIds { get; set; } = new List<ulong>();
    /// <summary>
    /// No null handling is set, so a null modifier is written as an explicit JSON null rather than
    /// left out.
    /// </summary>
    [JsonProperty("modifier")]
    public SdcEnum_Modifier__SdcASMEDatumReferenceCell? Modifier { get; set; }
    [JsonProperty("hasTranslationModifier", Required = Required.Always)]
    public bool HasTranslationModifier { get; set; }
    /// <summary>
    /// The property is left out of the JSON when it is null, so readers treat an absent key as "no
    /// boundary".
    /// </summary>
    [JsonProperty("specifiedBoundary", NullValueHandling = NullValueHandling.Ignore)]
    public double? SpecifiedBoundary { get; set; }
    /// <summary>
    /// The default null handling applies here, so an explicit JSON null replaces the empty list
    /// with null on read.
    /// </summary>
    [JsonProperty("customizedDegreeOfFreedoms")]
    public List<SdcEnum_CustomizedDegreeOfFreedoms__SdcASMEDatumReferenceCell> CustomizedDegreeOfFreedoms { get; set; } = new List<SdcEnum_CustomizedDegreeOfFreedoms__SdcASMEDatumReferenceCell>();
    [JsonProperty("datumAtBasicLocation", Required = Required.Always)]
    public bool DatumAtBasicLocation { get; set; }
    public SdcASMEDatumReferenceCell ()
    {
    }

    /// <summary>
    /// DatumIds is copied with ToList. The bool, enum and nullable-double fields are value types,
    /// so they are copied by assignment.
    /// </summary>
    public virtual object Clone() {
        return new SdcASMEDatumReferenceCell() {
                        DatumIds = (List<ulong>)DatumIds.ToList(),
Modifier = (SdcEnum_Modifier__SdcASMEDatumReferenceCell?)Modifier,
HasTranslationModifier = (bool)HasTranslationModifier,
SpecifiedBoundary = (double?)SpecifiedBoundary,
CustomizedDegreeOfFreedoms = (List<SdcEnum_CustomizedDegreeOfFreedoms__SdcASMEDatumReferenceCell>)CustomizedDegreeOfFreedoms,
DatumAtBasicLocation = (bool)DatumAtBasicLocation
        };
        }
        

    [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
}
