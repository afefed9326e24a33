/*
 * Pairs one ASME tolerance section with its datum reference cells and two required
 * composite-segment identifiers: a numeric id and a characteristic id string.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcASMEToleranceDatumSectionPair : ISdcSerializable
    {
        [JsonProperty("toleranceSection")]
        [JsonRequired]
        ISdcASMEToleranceSection ToleranceSection { get; set; }
        
        /// <summary>
        /// Omitted when null; a get-only list, so deserialization can only add to a list the
        /// implementation already holds.
        /// </summary>
        [JsonProperty("datumReferenceCells", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcASMEDatumReferenceCell> DatumReferenceCells { get; }
       
        [JsonProperty("idForCompositeSegment")]
        [JsonRequired]
        ulong IdForCompositeSegment { get; set; }
                
        [JsonProperty("characteristicIdForCompositeSegment")]
        [JsonRequired]
        string CharacteristicIdForCompositeSegment { get; set; }
    }
}
