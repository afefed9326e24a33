namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcMagazine
    /// </summary>
    [JsonObject]
    public interface ISdcMagazine : ISdcAbstractHardware, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcMagazine__Ref MagazineRef { get; set; }
        
        /// <summary>
        /// HasPortCount
        /// </summary>
        [JsonProperty("portCount", Required = Required.Always)]
        short PortCount { get; set; }
    }
}
