namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcToolComponent
    /// </summary>
    [JsonObject]
    public interface ISdcToolComponent : ISdcAbstractHardware, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcToolComponent__Ref ToolComponentRef { get; set; }
        
        /// <summary>
        /// ends
        /// </summary>
        [JsonProperty("ends", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcToolComponentEnd> Ends { get; }
    }
}
