namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcFixtureAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcFixtureAssembly : ISdcHardwareAssembly, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcFixtureAssembly__Ref FixtureAssemblyRef { get; set; }
        
        /// <summary>
        /// HasMachineAssembly
        /// </summary>
        [JsonProperty("machineAssembly", Required = Required.Always)]
        SdcMachineAssembly__Ref MachineAssembly { get; set; }
    }
}
