/*
 * Pairs one tolerance section with its datum reference cells, together with an id and a
 * characteristic id for the composite segment, all mapped to JSON. The section and both ids must
 * be present when reading. The cell list may be absent and then stays empty. Clone copies the
 * section through its own Clone and puts the cells into a new list.
 */
using Newtonsoft.Json;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;

[JsonObject]
public class SdcASMEToleranceDatumSectionPair : ISdcASMEToleranceDatumSectionPair
{
        [JsonIgnore]
                public const string SdcStaticJsonType = "lanrefen.metr.characteristic:ASMEToleranceDatumSectionPair-1.0.0";

    [JsonIgnore]
        public const string SdcBareTypeName = "ASMEToleranceDatumSectionPair";


    /// <summary>
    /// Reading fails when "toleranceSection" is missing or null. The object created here lets Clone
    /// call ToleranceSection.Clone directly.
    /// </summary>
    [JsonProperty("toleranceSection", Required = Required.Always)]
    public ISdcASMEToleranceSection ToleranceSection { get; set; } = new SdcASMEToleranceSection();
    /// <summary>
    /// The cells are held through their interface type. A null list is omitted on write and leaves
    /// the empty default on read.
    /// </summary>
    [JsonProperty("datumReferenceCells", NullValueHandling = NullValueHandling.Ignore)]
    public List<ISdcASMEDatumReferenceCell> DatumReferenceCells { get; set; } = new List<ISdcASMEDatumReferenceCell>();
    /// <summary>
    /// The numeric id and the characteristic id of the composite segment are both required when
    /// reading.
    /// </summary>
    [JsonProperty("idForCompositeSegment", Required = Required.Always)]
    public ulong IdForCompositeSegment { get; set; }
    [JsonProperty("characteristicIdForCompositeSegment", Required = Required.Always)]
    public string CharacteristicIdForCompositeSegment { get; set; } = "";
    public SdcASMEToleranceDatumSectionPair ()
    {
    }

    /// <summary>
    /// The section gets a new instance from Clone, and the cell list gets a new List through
    /// ToList. The id and the string are copied by assignment.
    /// </summary>
    public virtual object Clone() {
        return new SdcASMEToleranceDatumSectionPair() {
                        ToleranceSection = (ISdcASMEToleranceSection)ToleranceSection.Clone(),
DatumReferenceCells = (List<ISdcASMEDatumReferenceCell>)DatumReferenceCells.ToList(),
IdForCompositeSegment = (ulong)IdForCompositeSegment,
CharacteristicIdForCompositeSegment = (string)CharacteristicIdForCompositeSegment
        };
        }
        

    [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
}
