namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// LaserStripeEnd
    /// </summary>
    [JsonObject]
    public interface ISdcLaserStripeEnd : ISdcToolComponentEnd, ISdcSerializable, IRefable
    {
        /// <summary>
        /// targetPoint of the laser stripe coordinate system
        /// </summary>
        [JsonProperty("targetPoint", Required = Required.Always)]
        ISdcVector3 TargetPoint { get; set; }
        
        /// <summary>
        /// targetZAxis of the laser stripe coordinate system
        /// </summary>
        [JsonProperty("targetZAxis", Required = Required.Always)]
        ISdcVector3 TargetZAxis { get; set; }
        
        /// <summary>
        /// targetXAxis of the laser stripe coordinate system
        /// </summary>
        [JsonProperty("targetXAxis", Required = Required.Always)]
        ISdcVector3 TargetXAxis { get; set; }
    }
}
