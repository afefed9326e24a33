namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcStylusDiskEnd
    /// </summary>
    [JsonObject]
    public interface ISdcStylusDiskEnd : ISdcStylusEnd, ISdcSerializable, IRefable
    {
        /// <summary>
        /// diameter
        /// </summary>
        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }
        
        /// <summary>
        /// The thickness of the disk. This is located orthogonal to the shank, and is used for estimating reference planes.
        /// </summary>
        [JsonProperty("thickness", Required = Required.Always)]
        double Thickness { get; set; }
    }
}
