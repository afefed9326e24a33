/*
 * Holds a line as three required vectors, each starting as a fresh SdcVector3; Clone copies each
 * vector through its own Clone, so the copy shares no vector instance with this object.
 */
using Newtonsoft.Json;


using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
	[JsonObject]
	public class SdcLine : ISdcLine
	{
		[JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Line-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Line";
        
        /// <summary>
        /// With Required.Always, Newtonsoft throws a serialization exception when this key is
        /// missing or null.
        /// </summary>
        [JsonProperty("start", Required=Required.Always)]
		public ISdcVector3 Start { get; set; } = new SdcVector3();
		
		[JsonProperty("end", Required=Required.Always)]
		public ISdcVector3 End { get; set; } = new SdcVector3();
		
		[JsonProperty("normal", Required=Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		


    #region //---Constructors---
        public SdcLine()
        {
        }
    #endregion //---Constructors---

    /// <summary>
    /// cloning and memento support
    /// </summary>
    public virtual object Clone()
    {
		return new SdcLine()
		{
			Start = (ISdcVector3)Start.Clone(),
            End = (ISdcVector3)End.Clone(),
            Normal = (ISdcVector3)Normal.Clone()
        };
    }
		

	
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
    }

}
