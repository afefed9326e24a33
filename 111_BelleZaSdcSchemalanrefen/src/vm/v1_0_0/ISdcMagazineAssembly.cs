namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcMagazineAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcMagazineAssembly : ISdcHardwareAssembly, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcMagazineAssembly__Ref MagazineAssemblyRef { get; set; }
        
        /// <summary>
        /// HasMachineAssembly
        /// </summary>
        [JsonProperty("machineAssembly", Required = Required.Always)]
        SdcMachineAssembly__Ref MachineAssembly { get; set; }
        
        /// <summary>
        /// portNumbers
        /// </summary>
        [JsonProperty("portNumbers")]
        Dictionary<string, ISdcPortPath> PortNumbers { get; set; }
    }
}
