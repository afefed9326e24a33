/*
 * Groups the per-feature results of one ISO datum under its required datumId. Clone gives the copy
 * its own list holding the same result objects.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
#pragma warning disable // Disable all warnings

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [Newtonsoft.Json.JsonObject()]
    public class SdcISODatumResult : ISdcISODatumResult, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable, System.ICloneable
    {
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.metr.result:ISODatumResult-1.0.0";
        [Newtonsoft.Json.JsonIgnore()]
        public const string SdcBareTypeName = "ISODatumResult";

        /// <summary>
        /// Starts empty; a null list is omitted when written, and a JSON null keeps the empty list.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("datumFeatureResults", NullValueHandling = Newtonsoft.Json.NullValueHandling.Ignore)]
        public System.Collections.Generic.List<ISdcISODatumFeatureResult> DatumFeatureResults { get; set; } = new System.Collections.Generic.List<ISdcISODatumFeatureResult>();

        public SdcISODatumResult()
        {
        }

        /// <summary>
        /// ToList throws if DatumFeatureResults was set to null; items added to the copy's list do
        /// not appear here.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcISODatumResult
            {
                DatumFeatureResults = DatumFeatureResults.ToList(),
                DatumId = this.DatumId,
            };
        }

        /// <summary>
        /// Required: JSON without datumId fails to deserialize.
        /// </summary>
        [Newtonsoft.Json.JsonProperty("datumId")]
        [Newtonsoft.Json.JsonRequired()]
        public ulong DatumId { get; set; }

        [Newtonsoft.Json.JsonIgnore()]
        public string SdcJsonType 
        {
            get { return SdcStaticJsonType; }
        }
    }
}
