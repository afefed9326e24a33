namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcStylusEnd
    /// </summary>
    [JsonObject]
    public interface ISdcStylusEnd : ISdcToolComponentEnd, ISdcSerializable, IRefable
    {
        /// <summary>
        /// shapeOffset
        /// </summary>
        [JsonProperty("shapeOffset", Required = Required.Always)]
        ISdcVector3 ShapeOffset { get; set; }
        
        /// <summary>
        /// shankDirection
        /// </summary>
        [JsonProperty("shankDirection", Required = Required.Always)]
        ISdcVector3 ShankDirection { get; set; }
    }
}
