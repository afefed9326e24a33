/*
 * Describes a plane feature by a position vector, a normal vector and a numeric id, written to
 * JSON as "position", "normal" and "id". All three are JsonRequired, so Newtonsoft deserialization
 * throws when any is absent. The vectors start as new SdcVector3 instances.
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
    public class SdcPlane: ISdcPlane, ISdcFeature, ISdcSerializable, System.ICloneable
    { 
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.feature:Plane-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Plane";

        public SdcPlane() { }

        /// <summary>
        /// The two vectors are cloned through ICloneable and must implement it, or the cast throws.
        /// A null vector makes the Clone call throw.
        /// </summary>
        public virtual object Clone() => new SdcPlane() { Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(), Normal = (ISdcVector3)((System.ICloneable)this.Normal).Clone(), Id = this.Id };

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
