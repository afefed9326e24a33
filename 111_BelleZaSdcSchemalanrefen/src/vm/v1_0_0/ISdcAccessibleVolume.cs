namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.mg.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcAccessibleVolume
    /// </summary>
    [JsonObject]
    public interface ISdcAccessibleVolume : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntity, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcBusinessEntityAbstract, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// HasVolume
        /// </summary>
        [JsonProperty("volume", Required = Required.Always)]
        ISdcBox Volume { get; set; }
    }
}
