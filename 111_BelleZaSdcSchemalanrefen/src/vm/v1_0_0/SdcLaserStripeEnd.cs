using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
    #region JSON Object
    /// <summary>
    /// Tool end whose three target vectors are required in JSON and start as new SdcVector3
    /// instances, so they are non-null unless set to null.
    /// </summary>
    [JsonObject()]
    public class SdcLaserStripeEnd : ISdcLaserStripeEnd
    {
        /// <summary>
        /// The full type declaration, without the version number.
        /// </summary>
        [JsonIgnore()]
        public const string SdcStaticJsonType = "lanrefen.vm:LaserStripeEnd-1.0.0";
        /// <summary>
        /// The bare name of the type, without version or namespace.
        /// </summary>
        [JsonIgnore()]
        public const string SdcBareTypeName = "LaserStripeEnd";
        /// <summary>
        /// The typed reference for this object as the base reference type of Sdc__Ref.
        /// </summary>
        [JsonIgnore()]
        public Sdc__Ref Ref => ToolComponentEndRef;
        /// <summary>
        /// Identity is typed as a tool-component-end ref, and Ref widens it to Sdc__Ref.
        /// </summary>
        [JsonProperty("_id")]
        public SdcToolComponentEnd__Ref ToolComponentEndRef { get; set; } = SdcToolComponentEnd__Ref.Empty;

        // ISdcToolComponentEnd
        [JsonProperty("targetPoint"), JsonRequired()]
        public ISdcVector3 TargetPoint { get; set; } = new SdcVector3();
        [JsonProperty("targetZAxis"), JsonRequired()]
        public ISdcVector3 TargetZAxis { get; set; } = new SdcVector3();
        [JsonProperty("targetXAxis"), JsonRequired()]
        public ISdcVector3 TargetXAxis { get; set; } = new SdcVector3();

        public SdcLaserStripeEnd()
        {
        }

        /// <summary>
        /// Each vector is cloned, and a null vector would throw here. ToolComponentEndRef is a value
        /// struct, so copying it keeps the source's identity.
        /// </summary>
        public virtual object Clone()
        {
            return new SdcLaserStripeEnd()
            {
                ToolComponentEndRef = ToolComponentEndRef,
                TargetPoint = (ISdcVector3)TargetPoint.Clone(),
                TargetZAxis = (ISdcVector3)TargetZAxis.Clone(),
                TargetXAxis = (ISdcVector3)TargetXAxis.Clone()
            };
        }
    	[JsonIgnore()]
    	public string SdcJsonType => SdcStaticJsonType;
    }
    #endregion
}
