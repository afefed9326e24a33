namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcToolAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcToolAssembly : ISdcHardwareAssembly, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcToolAssembly__Ref ToolAssemblyRef { get; set; }
        
        /// <summary>
        /// HasMachineAssembly
        /// </summary>
        [JsonProperty("machineAssembly", Required = Required.Always)]
        SdcMachineAssembly__Ref MachineAssembly { get; set; }
        
        /// <summary>
        /// calibrationDetails
        /// </summary>
        [JsonProperty("calibrationDetails", Required = Required.Always)]
        ISdcToolAssemblyCalibrationDetails CalibrationDetails { get; set; }
        
        /// <summary>
        /// HasToolComponentEndData
        /// </summary>
        [JsonProperty("toolComponentEndData")]
        Dictionary<string, ISdcToolEndPath> ToolComponentEndData { get; set; }
        
        /// <summary>
        /// HasSettings
        /// </summary>
        [JsonProperty("settings")]
        Dictionary<string, string> Settings { get; set; }
    }
}
