/*
 * Holds a plane as a required point and normal, both starting as fresh SdcVector3 instances and
 * serialized under "point" and "normal".
 */
using Newtonsoft.Json;


using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.mg.v1_0_0
{
	[JsonObject]
	public class SdcPlane : ISdcPlane
	{
		[JsonIgnore]
        public const string SdcStaticJsonType = "lanrefen.mg:Plane-1.0.0";
        [JsonIgnore]
        public const string SdcBareTypeName = "Plane";
        
        [JsonProperty("point", Required=Required.Always)]
		public ISdcVector3 Point { get; set; } = new SdcVector3();
		
		[JsonProperty("normal", Required=Required.Always)]
		public ISdcVector3 Normal { get; set; } = new SdcVector3();
		
		


    #region //---Constructors---
        public SdcPlane()
        {
        }
    #endregion //---Constructors---

    /// <summary>
    /// cloning and memento support
    /// </summary>
    public virtual object Clone()
    {
		// Both vectors are cloned rather than shared, so changing the copy's point or normal
		// leaves this plane unchanged; a null vector here would throw.
		return new SdcPlane()
		{
			Point = (ISdcVector3)Point.Clone(),
            Normal = (ISdcVector3)Normal.Clone()
        };
    }
		

	
		[JsonIgnore]
		public string SdcJsonType => SdcStaticJsonType;
    }

}
