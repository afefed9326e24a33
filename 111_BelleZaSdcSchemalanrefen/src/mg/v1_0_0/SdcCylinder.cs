/*
 * Holds a cylinder as JSON data: two required vectors that start as fresh SdcVector3 instances,
 * four required doubles, and two optional members that are left out of the output when null. Clone
 * builds an independent copy by cloning each vector and copying the value members, so edits to the
 * copy's vectors never reach this object. SdcJsonType reports the fixed type constant.
 */
using Newtonsoft.Json;


using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
	[JsonObject]
	public class SdcCylinder : ISdcCylinder
	{
		[JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Cylinder-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Cylinder";
        
        [JsonProperty("start", Required=Required.Always)]
		public ISdcVector3 Start { get; set; } = new SdcVector3();
		
		[JsonProperty("normal", Required=Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		


    #region //---Constructors---
        public SdcCylinder()
        {
        }
    #endregion //---Constructors---

    /// <summary>
    /// cloning and memento support
    /// </summary>
    public virtual object Clone()
    {
		// Start and Normal are cloned unconditionally and must not be null here; AngleVector is
		// cloned only when set, and a null stays null.
		return new SdcCylinder()
		{
			Start = (ISdcVector3)Start.Clone(),
            Normal = (ISdcVector3)Normal.Clone(),
            Diameter = Diameter,
            Length = Length,
            StartAngle = StartAngle,
            EndAngle = EndAngle,
            Internal = Internal,
            AngleVector = AngleVector!=null?(ISdcVector3)AngleVector.Clone():(ISdcVector3)null
        };
    }

		[JsonProperty("diameter", Required=Required.Always)]
		public double Diameter { get; set; }
		
		[JsonProperty("length", Required=Required.Always)]
		public double Length { get; set; }
		
		[JsonProperty("startAngle", Required=Required.Always)]
		public double StartAngle { get; set; }
		
		[JsonProperty("endAngle", Required=Required.Always)]
		public double EndAngle { get; set; }

		/// <summary>
		/// When Internal is null, its key is omitted rather than written as null.
		/// </summary>
		[JsonProperty("internal", NullValueHandling=NullValueHandling.Ignore)]
		public bool? Internal { get; set; }

		[JsonProperty("angleVector", NullValueHandling=NullValueHandling.Ignore)]
		public ISdcVector3 AngleVector { get; set; }

	
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
    }

}
