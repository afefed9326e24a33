namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// StylusSphereEnd
    /// </summary>
    [JsonObject]
    public interface ISdcStylusSphereEnd : ISdcStylusEnd, ISdcSerializable, IRefable
    {
        /// <summary>
        /// diameter
        /// </summary>
        [JsonProperty("diameter", Required = Required.Always)]
        double Diameter { get; set; }
    }
}
