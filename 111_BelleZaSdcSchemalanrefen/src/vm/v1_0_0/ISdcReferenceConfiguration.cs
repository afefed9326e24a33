namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcReferenceConfiguration
    /// </summary>
    [JsonObject]
    public interface ISdcReferenceConfiguration : ISdcSerializable, ICloneable
    {
        /// <summary>
        /// HasToolEndId
        /// </summary>
        [JsonProperty("toolEndId", Required = Required.Always)]
        int ToolEndId { get; set; }
        
        /// <summary>
        /// HasJointAngles
        /// </summary>
        [JsonProperty("jointAngles")]
        Dictionary<string, double> JointAngles { get; set; }
    }
}
