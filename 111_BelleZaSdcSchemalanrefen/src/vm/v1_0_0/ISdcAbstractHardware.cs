namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    using System;
    using System.Collections.Generic;
    using BelleZa.SdcSchema.lanrefen;
    using BelleZa.SdcSchema.lanrefen.cg.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.generated;
    using BelleZa.SdcSchema.lanrefen.kg.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.mg.v1_0_0;
    using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;
    using Newtonsoft.Json;
    
    /// <summary>
    /// IAbstractHardware
    /// </summary>
    [JsonObject]
    public interface ISdcAbstractHardware : BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcPart, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcComponent, BelleZa.SdcSchema.lanrefen.prd.v1_0_0.ISdcHasPorts, ISdcSerializable, ICloneable
    {
        /// <summary>
        /// HasCollisionGraph
        /// </summary>
        [JsonProperty("collisionGraph", Required = Required.Always)]
        SdcCollisionGraph__Ref CollisionGraph { get; set; }
        
        /// <summary>
        /// HasKinematicGraph
        /// </summary>
        [JsonProperty("kinematicGraph", Required = Required.Always)]
        SdcKinematicGraph__Ref KinematicGraph { get; set; }
        
        /// <summary>
        /// HasSceneGraph
        /// </summary>
        [JsonProperty("sceneGraph", Required = Required.Always)]
        SdcScene__Ref SceneGraph { get; set; }
        
        /// <summary>
        /// compatibleControllerTypes
        /// </summary>
        [JsonProperty("compatibleControllerTypes", NullValueHandling = NullValueHandling.Ignore)]
        List<SdcController__Ref> CompatibleControllerTypes { get; }
    }
}
