/*
 * Data class for a regular polygon described by center, normal, diameter and side count, with an
 * optional internal flag and angle vector. Json.NET requires the four core values on input and
 * drops the two optional ones from output while they are null. Clone yields a copy with its own
 * vector objects.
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
    /// Polygon shape with the tag "lanrefen.mg:Polygon-1.0.0". Center, normal, diameter and side
    /// count are required. Internal and angleVector are left out of the JSON when null.
    /// </summary>
    [JsonObject]
    public class SdcPolygon : ISdcPolygon, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
    {
		
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.mg:Polygon-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Polygon";
		
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
		
		/// <summary>
		/// Starts as a fresh vector so a new object has no null center. Required.Always also
		/// refuses a JSON null for it.
		/// </summary>
		[JsonProperty("center", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new SdcVector3();
    	
    	
    	[JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new SdcVector3();
    	
    	[JsonProperty("diameter", Required = Required.Always)]
        public double Diameter { get; set; }
    	
    	/// <summary>
    	/// Required.Always means an absent numberOfSides fails deserialization instead of
    	/// defaulting to 0.
    	/// </summary>
    	[JsonProperty("numberOfSides", Required = Required.Always)]
        public int NumberOfSides { get; set; }
    	
    	[JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Internal { get; set; }
    	
    	[JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3? AngleVector { get; set; }
    	
    	public virtual object Clone() 
        {
            return new SdcPolygon 
			{
				Center = (ISdcVector3)this.Center.Clone(),
				Normal = (ISdcVector3)this.Normal.Clone(),
				Diameter = this.Diameter,
				NumberOfSides = this.NumberOfSides,
				Internal = this.Internal,
				AngleVector = this.AngleVector == null ? null : (ISdcVector3)this.AngleVector.Clone()
			};
        } 
    	
    	public SdcPolygon() { }
    }
}
