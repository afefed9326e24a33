namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcController
    /// </summary>
    [JsonObject]
    public interface ISdcController : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponent, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcHasPorts, ISdcSerializable, ICloneable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcController__Ref ControllerRef { get; set; }
        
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
        /// HasPartNumber
        /// </summary>
        [JsonProperty("partNumber", Required = Required.Always)]
        string PartNumber { get; set; }
        
        /// <summary>
        /// compatibleFirmware
        /// </summary>
        [JsonProperty("compatibleFirmware", NullValueHandling = NullValueHandling.Ignore)]
        List<SdcFirmware__Ref> CompatibleFirmware { get; }
        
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
