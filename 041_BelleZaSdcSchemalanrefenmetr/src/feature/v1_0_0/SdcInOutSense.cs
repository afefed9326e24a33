/*
 * Holds a single InOutSense value as a JSON object under the key "inOutSense", and reports its
 * fixed type string through SdcJsonType.
 */
#nullable enable

using System.Xml.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.ui.v1_0_0;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0
{
    [JsonObject]
    public class SdcInOutSense: ISdcInOutSense, ISdcSerializable, System.ICloneable
    { 
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.feature:InOutSense-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "InOutSense";

        public SdcInOutSense() { }

        /// <summary>
        /// Copies the one value into a new instance. Feature classes such as the paraboloid and
        /// sphere reach this through their own Clone.
        /// </summary>
        public virtual object Clone() => new SdcInOutSense() { InOutSense = this.InOutSense };

	    /// <summary>
	    /// Unlike the feature properties, this one is not JsonRequired, so input without the key
	    /// leaves the default value.
	    /// </summary>
	    [JsonProperty("inOutSense")]
        public SdcEnum_InOutSense__SdcInOutSense InOutSense { get; set; }


        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

}
