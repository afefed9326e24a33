using Newtonsoft.Json;
using System.Collections.Generic;

using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;      //ISdcVector3

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Composite frame holding several tolerance and datum segments under one symbol.
    /// </summary>
    [JsonObject]
    public interface ISdcASMECompositeFeatureControlFrame : ISdcBaseTolerance, ISdcBaseCharacteristic
    {
        [JsonProperty("symbol")]
        [JsonRequired]
        ISdcToleranceSymbol Symbol { get; set; }

        /// <summary>
        /// One pair per segment of the composite frame, in frame order.
        /// </summary>
        [JsonProperty("toleranceDatumPairs", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcASMEToleranceDatumSectionPair> ToleranceDatumPairs { get; }

        /// <summary>
        /// Omitted from JSON when null.
        /// </summary>
        [JsonProperty("supplementalPlaneVector", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 SupplementalPlaneVector { get; set; }

        // This boolean determines if the intersection operation should be performed at the end for the composite shape,
        // otherwise intersection as well as union is performed pairwise.
        // Only true for composite positional tolerances: "Profile_of_a_Surface_Composite",
        // "Position_Composite", "CoaxialityComposite"
        [JsonProperty("separateSimultaneousRequirement")]
        [JsonRequired]
        bool SeparateSimultaneousRequirement { get; set; }

    }
}
