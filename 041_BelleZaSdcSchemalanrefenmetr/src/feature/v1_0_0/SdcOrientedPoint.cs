/*
 * Describes an oriented point feature as a position vector, a normal vector and a numeric id,
 * serialized to JSON under "position", "normal" and "id". All three are JsonRequired, so
 * Newtonsoft deserialization fails when any key is missing. The vectors start as new SdcVector3
 * instances, so a fresh object begins with non-null vectors.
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
    public class SdcOrientedPoint: ISdcOrientedPoint, ISdcFeature, ISdcSerializable, System.ICloneable
    { 
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.feature:OrientedPoint-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "OrientedPoint";

        public SdcOrientedPoint() { }

        /// <summary>
        /// Each vector must be non-null and implement ICloneable, or the cast or call throws. The
        /// id is copied by value.
        /// </summary>
        public virtual object Clone() => new SdcOrientedPoint() { Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(), Normal = (ISdcVector3)((System.ICloneable)this.Normal).Clone(), Id = this.Id };

	    [JsonProperty("position")]
        [JsonRequired]
        public ISdcVector3 Position { get; set; } = new SdcVector3();

	    [JsonProperty("normal")]
        [JsonRequired]
        public ISdcVector3 Normal { get; set; } = new SdcVector3();

	    [JsonProperty("id")]
        [JsonRequired]
        public ulong Id { get; set; }


        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

}
