/*
 * Holds a notch as JSON data: a required center and normal that start as fresh SdcVector3
 * instances, required length and width, and two optional members omitted when null. Clone returns
 * an independent copy by cloning the vectors and copying the value members.
 */
using Newtonsoft.Json;


using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
	[JsonObject]
	public class SdcNotch : ISdcNotch
	{
		[JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Notch-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Notch";
        
        [JsonProperty("center", Required=Required.Always)]
		public ISdcVector3 Center { get; set; } = new SdcVector3();
		
		[JsonProperty("normal", Required=Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		


    #region //---Constructors---
        public SdcNotch()
        {
        }
    #endregion //---Constructors---

    /// <summary>
    /// cloning and memento support
    /// </summary>
    public virtual object Clone()
    {
		// Center and Normal are cloned unconditionally and must not be null; AngleVector is cloned
		// only when present, and a null stays null.
		return new SdcNotch()
		{
			Center = (ISdcVector3)Center.Clone(),
            Normal = (ISdcVector3)Normal.Clone(),
            Length = Length,
            Width = Width,
            Internal = Internal,
            AngleVector = AngleVector!=null?(ISdcVector3)AngleVector.Clone():(ISdcVector3)null
        };
    }

		[JsonProperty("length", Required=Required.Always)]
		public double Length { get; set; }
		
		[JsonProperty("width", Required=Required.Always)]
		public double Width { get; set; }

		[JsonProperty("internal", NullValueHandling=NullValueHandling.Ignore)]
		public bool? Internal { get; set; }

		[JsonProperty("angleVector", NullValueHandling=NullValueHandling.Ignore)]
		public ISdcVector3 AngleVector { get; set; }

	
		/// <summary>
		/// SdcJsonType is kept out of the JSON and always returns the static type constant.
		/// </summary>
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
    }

}
