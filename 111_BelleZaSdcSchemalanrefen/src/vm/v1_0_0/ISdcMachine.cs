namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcMachine
    /// </summary>
    [JsonObject]
    public interface ISdcMachine : ISdcAbstractHardware, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcMachine__Ref MachineRef { get; set; }
        
        /// <summary>
        /// HasKindOfMachine
        /// </summary>
        [JsonProperty("kindOfMachine")]
        SdcEnum_KindOfMachine__SdcMachine KindOfMachine { get; set; }
    }
}
