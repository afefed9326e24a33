namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcStylusCylinderEnd
    /// </summary>
    [JsonObject]
    public interface ISdcStylusCylinderEnd : ISdcStylusEnd, ISdcSerializable, IRefable
    {
        /// <summary>
        /// diameter
        /// </summary>
        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }
        
        /// <summary>
        /// The length of the part of the stylus that is cylindrical.
        /// </summary>
        [JsonProperty("length", Required = Required.Always)]
        double Length { get; set; }
    }
}
