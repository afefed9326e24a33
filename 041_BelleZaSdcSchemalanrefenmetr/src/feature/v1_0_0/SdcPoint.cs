/*
 * Describes a point feature by a position vector and a numeric id, written to JSON as "position"
 * and "id". Both are JsonRequired, so deserialization throws when either is missing. The position
 * starts as a new SdcVector3, so a fresh object holds no null.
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
    public class SdcPoint: ISdcPoint, ISdcFeature, ISdcSerializable, System.ICloneable
    { 
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.feature:Point-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Point";

        public SdcPoint() { }

        /// <summary>
        /// Position must be non-null and implement ICloneable for this to succeed.
        /// </summary>
        public virtual object Clone() => new SdcPoint() { Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(), Id = this.Id };

	    [JsonProperty("position")]
        [JsonRequired]
        public ISdcVector3 Position { get; set; } = new SdcVector3();

	    [JsonProperty("id")]
        [JsonRequired]
        public ulong Id { get; set; }


        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

}
