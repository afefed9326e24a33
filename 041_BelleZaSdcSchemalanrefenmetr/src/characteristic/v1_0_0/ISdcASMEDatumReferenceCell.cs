/*
 * Declares one datum reference cell of an ASME feature control frame. It holds the datum ids it
 * references, an optional modifier and specified boundary, custom degrees of freedom, and required
 * translation and basic-location flags.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcASMEDatumReferenceCell : ISdcSerializable
    {
        [JsonProperty("datumIds", NullValueHandling = NullValueHandling.Ignore)]
        List<ulong> DatumIds { get; }

        /// <summary>
        /// Nullable and without NullValueHandling.Ignore, so an unset modifier is written as null
        /// rather than omitted.
        /// </summary>
        [JsonProperty("modifier")]
        SdcEnum_Modifier__SdcASMEDatumReferenceCell? Modifier { get; set; }

        [JsonProperty("hasTranslationModifier")]
        [JsonRequired]
        bool HasTranslationModifier { get; set; }

        /// <summary>
        /// Left out of the JSON when null, so no boundary and a zero boundary stay distinct.
        /// </summary>
        [JsonProperty("specifiedBoundary", NullValueHandling = NullValueHandling.Ignore)]
        double? SpecifiedBoundary { get; set; }

        // Only used if the datum reference has the non unified and optionally only one application: translation refer to custom also
        [JsonProperty("customizedDegreeOfFreedoms")]
        List<SdcEnum_CustomizedDegreeOfFreedoms__SdcASMEDatumReferenceCell> CustomizedDegreeOfFreedoms { get; set; }

        [JsonProperty("datumAtBasicLocation")]
        [JsonRequired]
        bool DatumAtBasicLocation { get; set; }

    }
}
