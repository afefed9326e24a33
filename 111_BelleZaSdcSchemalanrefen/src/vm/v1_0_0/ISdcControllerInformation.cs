namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcControllerInformation
    /// </summary>
    [JsonObject]
    public interface ISdcControllerInformation : ISdcSerializable, ICloneable
    {
        /// <summary>
        /// HasController
        /// </summary>
        [JsonProperty("controller", Required = Required.Always)]
        SdcController__Ref Controller { get; set; }
        
        /// <summary>
        /// firmware
        /// </summary>
        [JsonProperty("firmware", Required = Required.Always)]
        SdcFirmware__Ref Firmware { get; set; }
        
        /// <summary>
        /// HasFirmwareVersion
        /// </summary>
        [JsonProperty("firmwareVersion", Required = Required.Always)]
        SdcFirmwareVersion__Ref FirmwareVersion { get; set; }
        
        /// <summary>
        /// HasQueriedProperties
        /// </summary>
        [JsonProperty("queriedProperties")]
        Dictionary<string, string> QueriedProperties { get; set; }
    }
}
