namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// MachineAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcMachineAssembly : ISdcHardwareAssembly, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcMachineAssembly__Ref MachineAssemblyRef { get; set; }
        
        /// <summary>
        /// accessibleVolume
        /// </summary>
        [JsonProperty("accessibleVolume", NullValueHandling = NullValueHandling.Ignore)]
        ISdcRange3 AccessibleVolume { get; set; }
        
        /// <summary>
        /// HasHomePosition
        /// </summary>
        [JsonProperty("homePosition")]
        Dictionary<string, double> HomePosition { get; set; }
        
        /// <summary>
        /// HasNature
        /// </summary>
        [JsonProperty("nature")]
        SdcEnum_Nature__SdcMachineAssembly Nature { get; set; }
    }
}
