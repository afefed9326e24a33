/*
 * Data class for a point with a normal, both held as vector objects. Each starts as a fresh
 * SdcVector3, so a new object never holds nulls. Json.NET rejects input that is missing either
 * property or gives it as null.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using System.Net.Http;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Point shape serialized under the fixed type tag "lanrefen.mg:Point-1.0.0". Point and normal
    /// must both be present in the JSON.
    /// </summary>
    [JsonObject]
    public class SdcPoint : ISdcPoint, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
    {
		
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.mg:Point-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Point";
		
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
		
		[JsonProperty("point", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Point { get; set; } = new SdcVector3();
    	
    	
    	[JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new SdcVector3();
    	
    	/// <summary>
    	/// Deep copy: both vectors are cloned, so the copy does not reuse the original's vector
    	/// instances. A null vector makes this throw.
    	/// </summary>
    	public virtual object Clone() 
        {
            return new SdcPoint 
			{
				Point = (ISdcVector3)this.Point.Clone(),
				Normal = (ISdcVector3)this.Normal.Clone()
			};
        } 
    	
    	public SdcPoint() { }
    }
}
