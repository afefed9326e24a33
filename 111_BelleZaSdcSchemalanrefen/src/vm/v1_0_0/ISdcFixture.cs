namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.st.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// SdcFixture
    /// </summary>
    [JsonObject]
    public interface ISdcFixture : ISdcAbstractHardware, ISdcSerializable, IRefable
    {
        /// <summary>
        /// _id
        /// </summary>
        [JsonProperty("_id")]
        SdcFixture__Ref FixtureRef { get; set; }
        
        /// <summary>
        /// HasHoldType
        /// </summary>
        [JsonProperty("holdType")]
        SdcEnum_HoldType__SdcFixture HoldType { get; set; }
        
        /// <summary>
        /// HasFixtureCheckType
        /// </summary>
        [JsonProperty("fixtureCheckType")]
        SdcEnum_FixtureCheckType__SdcFixture FixtureCheckType { get; set; }
        
        /// <summary>
        /// HasClampDistance
        /// </summary>
        [JsonProperty("clampDistance", Required = Required.Always)]
        ISdcLength ClampDistance { get; set; }
        
        /// <summary>
        /// HasAutomaticMode
        /// </summary>
        [JsonProperty("automaticMode", Required = Required.Always)]
        bool AutomaticMode { get; set; }
    }
}
