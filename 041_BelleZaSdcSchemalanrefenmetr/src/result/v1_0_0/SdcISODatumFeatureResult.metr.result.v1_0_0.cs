/*
 * Records the result for one ISO datum feature: an optional simulator feature and three required
 * ulong ids that tie it to a feature, a datum and a statistics entry. Newtonsoft.Json maps it
 * through the attribute names, and SdcISODatumResult collects these objects in its
 * DatumFeatureResults list. Clone copies the ids and clones the simulator only when one is set.
 */
using System;
using BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [Newtonsoft.Json.JsonObject()]
    public class SdcISODatumFeatureResult : ISdcISODatumFeatureResult, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.metr.result:ISODatumFeatureResult-1.0.0";
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcBareTypeName = "ISODatumFeatureResult";

        public SdcISODatumFeatureResult()
        {
        }

        /// <summary>
        /// A set simulator must implement ICloneable, or the cast throws InvalidCastException.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcISODatumFeatureResult
            {
                DatumFeatureSimulator = this.DatumFeatureSimulator != null ? (BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature)((System.ICloneable)this.DatumFeatureSimulator).Clone() : null,
                FeatureId = FeatureId,
                DatumId = DatumId,
                StatisticsId = StatisticsId,
            };
        }

        /// <summary>
        /// Starts null and is left out of the JSON while null.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("datumFeatureSimulator", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0.ISdcFeature DatumFeatureSimulator { get; set; } = default!;

        /// <summary>
        /// All three ids are required, so a missing id fails deserialization instead of reading as
        /// 0.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("featureId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong FeatureId { get; set; }

        [Newtonsoft.Json.JsonProperty("datumId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong DatumId { get; set; }

        [Newtonsoft.Json.JsonProperty("statisticsId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong StatisticsId { get; set; }

        [Newtonsoft.Json.JsonIgnore()]
        public string SdcJsonType 
        {
            get { return SdcStaticJsonType; }
        }
    }
}
