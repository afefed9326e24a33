/*
 * Data class for a spherical surface given by center, normal, diameter and a start and end angle,
 * with an optional internal flag and angle vector. Deserialization fails when a core value is
 * missing. Serialization omits optional values that are null. Clone builds a new object with
 * cloned vectors and copied numbers.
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
    /// Sphere shape with the tag "lanrefen.mg:Sphere-1.0.0". Center, normal, diameter, startAngle
    /// and endAngle are required. Internal and angleVector are dropped when null.
    /// </summary>
    [JsonObject]
    public class SdcSphere : ISdcSphere, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
    {
		
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.mg:Sphere-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Sphere";
		
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
		
		[JsonProperty("center", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new SdcVector3();
    	
    	
    	[JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new SdcVector3();
    	
    	[JsonProperty("diameter", Required = Required.Always)]
        public double Diameter { get; set; }
    	
    	/// <summary>
    	/// The angles are plain doubles with no range check. Required.Always only demands that they
    	/// appear in the JSON and are not null.
    	/// </summary>
    	[JsonProperty("startAngle", Required = Required.Always)]
        public double StartAngle { get; set; }
    	
    	[JsonProperty("endAngle", Required = Required.Always)]
        public double EndAngle { get; set; }
    	
    	/// <summary>
    	/// A null value leaves the internal flag out of the JSON; true and false are both written.
    	/// </summary>
    	[JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Internal { get; set; }
    	
    	[JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3? AngleVector { get; set; }
    	
    	public virtual object Clone() 
        {
            // The nullable flag is copied as null, true or false, and the angle vector is cloned
            // only when present.
            return new SdcSphere 
			{
				Center = (ISdcVector3)this.Center.Clone(),
				Normal = (ISdcVector3)this.Normal.Clone(),
				Diameter = this.Diameter,
				StartAngle = this.StartAngle,
				EndAngle = this.EndAngle,
				Internal = this.Internal,
				AngleVector = this.AngleVector == null ? null : (ISdcVector3)this.AngleVector.Clone()
			};
        } 
    	
    	public SdcSphere() { }
    }
}
