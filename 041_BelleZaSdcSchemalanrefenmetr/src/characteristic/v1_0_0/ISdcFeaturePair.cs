/*
 * Declares a pair of features by numeric id. It has required flags for flipping each feature's
 * vector, a required rotation vector and a rotation vector type enum.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;   //ISdcVector3
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcFeaturePair : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        ulong Id { get; set; }

        [JsonProperty("feature1Id")]
        [JsonRequired]
        ulong Feature1Id { get; set; } // This is referenced to SdcPmiFeature

        [JsonProperty("feature2Id")]
        [JsonRequired]
        ulong Feature2Id { get; set; }

        /// <summary>
        /// JsonRequired on a bool only demands that the key be present; false counts as supplied.
        /// </summary>
        [JsonProperty("flipVector1")]
        [JsonRequired]
        bool FlipVector1 { get; set; }

        [JsonProperty("flipVector2")]
        [JsonRequired]
        bool FlipVector2 { get; set; }

        [JsonProperty("rotationVector")]
        [JsonRequired]
        ISdcVector3 RotationVector { get; set; }  // VEC will recalculate this

        /// <summary>
        /// Neither nullable nor ignored, so the enum is always written, its default included when
        /// unset.
        /// </summary>
        [JsonProperty("rotationVectorType")]
        SdcEnum_RotationVectorType__SdcFeaturePair RotationVectorType { get; set; }
    }
}
