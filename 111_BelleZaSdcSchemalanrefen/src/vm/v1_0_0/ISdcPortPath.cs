namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcPortPath
    /// </summary>
    [JsonObject]
    public interface ISdcPortPath : ISdcSerializable, ICloneable
    {
        /// <summary>
        /// portConnectorNode
        /// </summary>
        [JsonProperty("portConnectorNode", Required = Required.Always)]
        SdcConnectorNode__Ref PortConnectorNode { get; set; }
        
        /// <summary>
        /// magazine
        /// </summary>
        [JsonProperty("magazine", Required = Required.Always)]
        SdcMagazine__Ref Magazine { get; set; }
        
        /// <summary>
        /// componentInstance
        /// </summary>
        [JsonProperty("componentInstance", Required = Required.Always)]
        BelleZa.SdcSchema.lanrefen.prd.v1_0_0.SdcComponentInstance__Ref ComponentInstance { get; set; }
    }
}
