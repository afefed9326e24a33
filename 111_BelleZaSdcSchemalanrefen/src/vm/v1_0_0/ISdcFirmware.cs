namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcFirmware
    /// </summary>
    [JsonObject]
    public interface ISdcFirmware : ISdcSerializable, IRefable, ICloneable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcFirmware__Ref FirmwareRef { get; set; }
        
        /// <summary>
        /// name
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        string Name { get; set; }
        
        /// <summary>
        /// HasManufacturer
        /// </summary>
        [JsonProperty("manufacturer", Required = Required.Always)]
        SdcOrganization__Ref Manufacturer { get; set; }
        
        /// <summary>
        /// HasDescription
        /// </summary>
        [JsonProperty("description", Required = Required.Always)]
        string Description { get; set; }
        
        /// <summary>
        /// compatibleFirmwareVersions
        /// </summary>
        [JsonProperty("compatibleFirmwareVersions", NullValueHandling = NullValueHandling.Ignore)]
        List<SdcFirmwareVersion__Ref> CompatibleFirmwareVersions { get; }
        
        /// <summary>
        /// HasCapabilities
        /// </summary>
        [JsonProperty("capabilities")]
        Dictionary<string, string> Capabilities { get; set; }
        
        /// <summary>
        /// HasNominalProperties
        /// </summary>
        [JsonProperty("nominalProperties")]
        Dictionary<string, string> NominalProperties { get; set; }
    }
}
