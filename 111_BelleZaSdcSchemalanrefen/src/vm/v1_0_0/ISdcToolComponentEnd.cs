namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using BelleZa.SdcSchema.lanrefen.generated;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcToolComponentEnd
    /// </summary>
    [JsonObject]
    public interface ISdcToolComponentEnd : ISdcSerializable, IRefable, ICloneable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcToolComponentEnd__Ref ToolComponentEndRef { get; set; }
    }
}
