/*
 * Describes a paraboloid feature by a position vector, an axis vector, a length, a focal length,
 * an in-out sense object and a numeric id, each written to JSON under its camel-case key. Every
 * property is JsonRequired, so Newtonsoft deserialization fails when any key is missing. The
 * object-typed properties start as new instances, so a fresh object holds no nulls.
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
    public class SdcParaboloid: ISdcParaboloid, ISdcFeature, ISdcSerializable, System.ICloneable
    { 
        [JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.metr.feature:Paraboloid-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Paraboloid";

        public SdcParaboloid() { }

        /// <summary>
        /// Clones position, axis and in-out sense through ICloneable, and each must implement it or
        /// the cast throws. The two doubles and the id are copied by value.
        /// </summary>
        public virtual object Clone() => new SdcParaboloid() { Position = (ISdcVector3)((System.ICloneable)this.Position).Clone(), Axis = (ISdcVector3)((System.ICloneable)this.Axis).Clone(), Length = this.Length, FocalLength = this.FocalLength, InOutSense = (ISdcInOutSense)((System.ICloneable)this.InOutSense).Clone(), Id = this.Id };

	    [JsonProperty("position")]
        [JsonRequired]
        public ISdcVector3 Position { get; set; } = new SdcVector3();

	    [JsonProperty("axis")]
        [JsonRequired]
        public ISdcVector3 Axis { get; set; } = new SdcVector3();

	    [JsonProperty("length")]
        [JsonRequired]
        public double Length { get; set; }

	    [JsonProperty("focalLength")]
        [JsonRequired]
        public double FocalLength { get; set; }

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
