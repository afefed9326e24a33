using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;      //ISdcVector3
using static BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0.ISdcASMECompositeFeatureControlFrame;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Single-segment frame; the pair is required, unlike the composite frame's list.
    /// </summary>
    [JsonObject]
    public interface ISdcASMEFeatureControlFrame : ISdcBaseTolerance, ISdcBaseCharacteristic
    {
        [JsonProperty("symbol")]
        [JsonRequired]
        ISdcToleranceSymbol Symbol { get; set; }       

        /// <summary>
        /// Required in JSON.
        /// </summary>
        [JsonProperty("toleranceDatumPair")]
        [JsonRequired]
        ISdcASMEToleranceDatumSectionPair ToleranceDatumPair { get; set; }

        /// <summary>
        /// The supplemental plane for the diametral zone applied to a central feature, a median plane, and a median line for construction of a tangent plane modifier.
        /// </summary>
        [JsonProperty("supplementalPlaneVector", NullValueHandling = NullValueHandling.Ignore)]
        ISdcVector3 SupplementalPlaneVector { get; set; }


        // This boolean determines if the intersection operation should be performed at the end for the composite shape,
        // otherwise intersection as well as union is performed pairwise.
        // Only true for composite positional tolerances: "Profile_of_a_Surface_Composite",
        // "Position_Composite", "CoaxialityComposite"
        [JsonProperty("separateSimultaneousRequirement", NullValueHandling = NullValueHandling.Ignore)]
        bool? SeparateSimultaneousRequirement { get; set; }

    }
}
