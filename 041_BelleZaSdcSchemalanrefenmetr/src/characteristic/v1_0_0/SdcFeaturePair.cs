/*
 * Describes a relation between two features, referenced by numeric ids, with a flip flag for each
 * feature plus a rotation vector and its type enum. The vector is created with the object and
 * cloned with it. Ids, flags and the enum are copied by value.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Relationships between Features of Size
    /// </summary>
    [JsonObject]
    public class SdcFeaturePair : ISdcFeaturePair, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.characteristic:FeaturePair-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "FeaturePair";
        /// <summary>
        /// Starts as a new SdcVector3, so Clone can clone it without a null check. Because it is
        /// JsonRequired, JSON that omits "rotationVector" or gives it as null fails to deserialize.
        /// Assigning null here makes Clone throw.
        /// </summary>
        [JsonRequired]
        [JsonProperty("rotationVector")]
        public mt.v1_0_0.ISdcVector3 RotationVector { get; set; } = new mt.v1_0_0.SdcVector3();
        public SdcFeaturePair()
        {
        }

        public virtual object Clone()
        {
            return new SdcFeaturePair
            {
                Id = Id,
                Feature1Id = Feature1Id,
                Feature2Id = Feature2Id,
                FlipVector1 = FlipVector1,
                FlipVector2 = FlipVector2,
                RotationVector = (mt.v1_0_0.ISdcVector3) ((ICloneable) RotationVector).Clone(),
                RotationVectorType = RotationVectorType
            };
        }

        [JsonRequired]
        [JsonProperty("id")]
        public ulong Id { get; set; }

        [JsonRequired]
        [JsonProperty("feature1Id")]
        public ulong Feature1Id { get; set; }

        [JsonRequired]
        [JsonProperty("feature2Id")]
        public ulong Feature2Id { get; set; }

        [JsonRequired]
        [JsonProperty("flipVector1")]
        public bool FlipVector1 { get; set; }

        [JsonRequired]
        [JsonProperty("flipVector2")]
        public bool FlipVector2 { get; set; }

        /// <summary>
        /// This is the only member that is not required, so a missing key leaves the enum's zero
        /// value.
        /// </summary>
        [JsonProperty("rotationVectorType")]
        public SdcEnum_RotationVectorType__SdcFeaturePair RotationVectorType { get; set; }

        [JsonIgnore] public string SdcJsonType =>
            SdcStaticJsonType;
    }
}
