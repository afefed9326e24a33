namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcStylusCleanerAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcStylusCleanerAssembly : ISdcHardwareAssembly, ISdcSerializable
    {
        /// <summary>
        /// HasMachineAssembly
        /// </summary>
        [JsonProperty("machineAssembly", Required = Required.Always)]
        SdcMachineAssembly__Ref MachineAssembly { get; set; }
    }
}
