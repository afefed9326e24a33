namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcFirmwareVersion
    /// </summary>
    [JsonObject]
    public interface ISdcFirmwareVersion : ISdcSerializable, IRefable, ICloneable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcFirmwareVersion__Ref FirmwareVersionRef { get; set; }
        
        /// <summary>
        /// name
        /// </summary>
        [JsonProperty("name", Required = Required.Always)]
        string Name { get; set; }
        
        /// <summary>
        /// HasDescription
        /// </summary>
        [JsonProperty("description", Required = Required.Always)]
        string Description { get; set; }
        
        /// <summary>
        /// HasCapabilities
        /// </summary>
        [JsonProperty("capabilities")]
        System.Collections.Generic.Dictionary<string, string> Capabilities { get; set; }
        
        /// <summary>
        /// HasNominalProperties
        /// </summary>
        [JsonProperty("nominalProperties")]
        System.Collections.Generic.Dictionary<string, string> NominalProperties { get; set; }
    }
}
