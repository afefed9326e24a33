/*
 * Links a datum feature and a considered feature by numeric ids under an id of its own, and all
 * three JSON keys are required. Clone copies the three ulong values into a new instance, so
 * nothing is shared with the source.
 */
using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Pair of datums that work together in forming a single aggregate reference frame
    /// </summary>
    [JsonObject]
    public class SdcDatumFeaturePair : ISdcDatumFeaturePair, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.characteristic:DatumFeaturePair-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName = "DatumFeaturePair";
        public SdcDatumFeaturePair()
        {
        }

        public virtual object Clone()
        {
            return new SdcDatumFeaturePair
            {
                Id = Id,
                DatumFeatureId = DatumFeatureId,
                ConsideredFeatureId = ConsideredFeatureId
            };
        }

        /// <summary>
        /// A new instance holds 0 in each id until it is set. Reading JSON that is missing any of
        /// the three keys fails.
        /// </summary>
        [JsonRequired]
        [JsonProperty("id")]
        public ulong Id { get; set; }

        [JsonRequired]
        [JsonProperty("datumFeatureId")]
        public ulong DatumFeatureId { get; set; }

        [JsonRequired]
        [JsonProperty("consideredFeatureId")]
        public ulong ConsideredFeatureId { get; set; }

        [JsonIgnore] public string SdcJsonType =>
            SdcStaticJsonType;
    }
}
