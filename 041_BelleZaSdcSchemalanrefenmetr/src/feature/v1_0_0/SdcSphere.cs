/*
 * Describes a sphere feature by a position vector, a diameter, an in-out sense object and a
 * numeric id, written to JSON under "position", "diameter", "inOutSense" and "id". Every property
 * is JsonRequired, so Newtonsoft deserialization throws when any is missing. The object-typed
 * properties start as new instances.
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
    public class SdcSphere: ISdcSphere, ISdcFeature, ISdcSerializable, System.ICloneable
    { 
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.feature:Sphere-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Sphere";

        public SdcSphere() { }

        /// <summary>
        /// Position and InOutSense are cloned through ICloneable and must implement it. The
        /// diameter and id are copied by value.
        /// </summary>
        public virtual object Clone() => new SdcSphere() { Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(), Diameter = this.Diameter, InOutSense = (ISdcInOutSense)((System.ICloneable)this.InOutSense).Clone(), Id = this.Id };

	    [JsonProperty("position")]
        [JsonRequired]
        public ISdcVector3 Position { get; set; } = new SdcVector3();

	    [JsonProperty("diameter")]
        [JsonRequired]
        public double Diameter { get; set; }

	    [JsonProperty("inOutSense")]
        [JsonRequired]
        public ISdcInOutSense InOutSense { get; set; } = new SdcInOutSense();

	    [JsonProperty("id")]
        [JsonRequired]
        public ulong Id { get; set; }


        [JsonIgnore]
        public string SdcJsonType { get { return SdcStaticJsonType; } }
    }

}
