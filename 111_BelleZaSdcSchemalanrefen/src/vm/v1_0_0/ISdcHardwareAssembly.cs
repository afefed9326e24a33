namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcHardwareAssembly
    /// </summary>
    [JsonObject]
    public interface ISdcHardwareAssembly : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcAssembly, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// creationTimestamp
        /// </summary>
        [JsonProperty("creationTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime CreationTimestamp { get; set; }
        
        /// <summary>
        /// lastModifiedTimestamp
        /// </summary>
        [JsonProperty("lastModifiedTimestamp", NullValueHandling = NullValueHandling.Ignore)]
        BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime LastModifiedTimestamp { get; set; }
        
        /// <summary>
        /// HasControllerInformation
        /// </summary>
        [JsonProperty("controllerInformation", NullValueHandling = NullValueHandling.Ignore)]
        ISdcControllerInformation ControllerInformation { get; set; }
        
        /// <summary>
        /// HasReadOnly
        /// </summary>
        [JsonProperty("readOnly", Required = Required.Always)]
        bool ReadOnly { get; set; }
    }
}
