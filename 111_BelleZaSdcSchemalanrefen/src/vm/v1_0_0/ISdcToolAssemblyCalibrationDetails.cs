namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcToolAssemblyCalibrationDetails
    /// </summary>
    [JsonObject]
    public interface ISdcToolAssemblyCalibrationDetails : ISdcSerializable, ICloneable
    {
        /// <summary>
        /// qualificationGaugeAssembly
        /// </summary>
        [JsonProperty("qualificationGaugeAssembly", Required = Required.Always)]
        SdcQualificationGaugeAssembly__Ref QualificationGaugeAssembly { get; set; }
        
        /// <summary>
        /// HasSettings
        /// </summary>
        [JsonProperty("settings")]
        Dictionary<string, string> Settings { get; set; }
        
        /// <summary>
        /// HasContext
        /// </summary>
        [JsonProperty("context")]
        Dictionary<string, string> Context { get; set; }
        
        /// <summary>
        /// At most one end can have a calibration specification defined.
        /// </summary>
        [JsonProperty("referenceConfiguration", NullValueHandling = NullValueHandling.Ignore)]
        ISdcReferenceConfiguration ReferenceConfiguration { get; set; }
    }
}
