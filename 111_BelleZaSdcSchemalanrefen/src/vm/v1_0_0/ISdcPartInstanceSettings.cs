namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcPartInstanceSettings
    /// </summary>
    [JsonObject]
    public interface ISdcPartInstanceSettings : ISdcBusinessEntity, ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// HasSettings
        /// </summary>
        [JsonProperty("settings")]
        Dictionary<string, string> Settings { get; set; }
    }
}
