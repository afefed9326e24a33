using System.Collections.Generic;
using System.Linq;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using System.Net.Http;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
    /// <summary>
    /// Polygon given by a list of points, with the tag "lanrefen.mg:Polygon3-1.0.0". The points
    /// list is skipped in the JSON when null.
    /// </summary>
    [JsonObject]
    public class SdcPolygon3 : ISdcPolygon3, BelleZa.SdcSchema.lanrefen.generated.ISdcSerializable
    {
		
		[JsonIgnore]
		public const string SdcStaticJsonType = "lanrefen.mg:Polygon3-1.0.0";
		
		[JsonIgnore]
		public const string SdcBareTypeName = "Polygon3";
		
		[JsonIgnore]
		public string SdcJsonType { get { return SdcStaticJsonType; } }
		
		[JsonProperty("points", NullValueHandling = NullValueHandling.Ignore)]
        public List<BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3> Points { get; set; } = new List<BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3>();
    	
    	/// <summary>
    	/// Each point is cloned too, so the clone does not share point instances with the
    	/// original. A null Points throws.
    	/// </summary>
    	public virtual object Clone() 
        {
            return new SdcPolygon3 
			{
				Points = this.Points.Select(p => (BelleZa.SdcSchema.lanrefen.mt.v1_0_0.ISdcVector3)p?.Clone()).ToList(),
			};
        } 
    	
    	public SdcPolygon3() { }
    }
}
