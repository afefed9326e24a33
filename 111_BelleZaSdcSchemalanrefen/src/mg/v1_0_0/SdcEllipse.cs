/*
 * Holds an ellipse as JSON data: a required center and normal that start as fresh SdcVector3
 * instances, four required doubles for the two diameters and two angles, and two optional members
 * dropped from the output when null. Clone returns an independent copy by cloning every vector it
 * holds and copying the value members, so changing the copy leaves this instance untouched.
 */
using Newtonsoft.Json;


using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
	[JsonObject]
	public class SdcEllipse : ISdcEllipse
	{
		[JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Ellipse-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Ellipse";
        
        [JsonProperty("center", Required=Required.Always)]
		public ISdcVector3 Center { get; set; } = new SdcVector3();
		
		[JsonProperty("normal", Required=Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		


    #region //---Constructors---
        public SdcEllipse()
        {
        }
    #endregion //---Constructors---

    /// <summary>
    /// cloning and memento support
    /// </summary>
    public virtual object Clone()
    {
		// Center and Normal are cloned unconditionally and must not be null here; AngleVector is
		// cloned only when set, so a missing angle vector stays null in the copy.
		return new SdcEllipse()
		{
			Center = (ISdcVector3)Center.Clone(),
            Normal = (ISdcVector3)Normal.Clone(),
            MajorDiameter = MajorDiameter,
            MinorDiameter = MinorDiameter,
            StartAngle = StartAngle,
            EndAngle = EndAngle,
            Internal = Internal,
            AngleVector = AngleVector!=null?(ISdcVector3)AngleVector.Clone():(ISdcVector3)null
        };
    }

		[JsonProperty("majorDiameter", Required=Required.Always)]
		public double MajorDiameter { get; set; }
		
		[JsonProperty("minorDiameter", Required=Required.Always)]
		public double MinorDiameter { get; set; }
		
		[JsonProperty("startAngle", Required=Required.Always)]
		public double StartAngle { get; set; }
		
		[JsonProperty("endAngle", Required=Required.Always)]
		public double EndAngle { get; set; }

		[JsonProperty("internal", NullValueHandling=NullValueHandling.Ignore)]
		public bool? Internal { get; set; }

		/// <summary>
		/// A null AngleVector is omitted from the JSON, so reading it back also yields null.
		/// </summary>
		[JsonProperty("angleVector", NullValueHandling=NullValueHandling.Ignore)]
		public ISdcVector3 AngleVector { get; set; }

	
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
    }

}
