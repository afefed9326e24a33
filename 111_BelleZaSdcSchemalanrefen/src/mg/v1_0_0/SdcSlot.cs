/*
 * Data class for a slot defined by center, normal, length and width, optionally with an internal
 * flag, angle vector and corner radius. The four core values must appear in input JSON, and the
 * optional ones are left out of the output while null. Clone returns a new object that clones each
 * vector rather than sharing it.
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
    /// Slot shape with the tag "lanrefen.mg:Slot-1.0.0". Center, normal, length and width are
    /// required. Internal, angleVector and cornerRadius are omitted when null.
    /// </summary>
    [JsonObject]
    public class SdcSlot : ISdcSlot, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
    {
		
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.mg:Slot-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Slot";
		
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
		
		/// <summary>
		/// Initialized to a new vector so Clone can clone it without a null check. Setting it to
		/// null makes Clone throw.
		/// </summary>
		[JsonProperty("center", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Center { get; set; } = new SdcVector3();
    	
    	
    	[JsonProperty("normal", Required = Required.Always)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3 Normal { get; set; } = new SdcVector3();
    	
    	[JsonProperty("length", Required = Required.Always)]
        public double Length { get; set; }
    	
    	[JsonProperty("width", Required = Required.Always)]
        public double Width { get; set; }
    	
    	[JsonProperty("internal", NullValueHandling = NullValueHandling.Ignore)]
        public bool? Internal { get; set; }
    	
    	[JsonProperty("angleVector", NullValueHandling = NullValueHandling.Ignore)]
        public BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3? AngleVector { get; set; }
    	
    	/// <summary>
    	/// Nullable, so an unset radius is left out of the JSON instead of being written as 0.
    	/// </summary>
    	[JsonProperty("cornerRadius", NullValueHandling = NullValueHandling.Ignore)]
        public double? CornerRadius { get; set; }
    	
    	public virtual object Clone() 
        {
            // A null angle vector is copied as null; otherwise it is cloned, and the numbers and
            // the flag are copied by value.
            return new SdcSlot 
			{
				Center = (ISdcVector3)this.Center.Clone(),
				Normal = (ISdcVector3)this.Normal.Clone(),
				Length = this.Length,
				Width = this.Width,
				Internal = this.Internal,
				AngleVector = this.AngleVector == null ? null : (ISdcVector3)this.AngleVector.Clone(),
				CornerRadius = this.CornerRadius
			};
        } 
    	
    	public SdcSlot() { }
    }
}
