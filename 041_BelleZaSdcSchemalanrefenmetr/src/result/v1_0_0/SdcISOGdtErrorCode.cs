/*
 * Holds one ISO error code, read and written under the JSON key "errorCode", and reports the
 * constant SdcStaticJsonType through SdcJsonType, which stays out of the JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [JsonObject]
    public class SdcISOGdtErrorCode : ISdcISOGdtErrorCode, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.result:ISOGdtErrorCode-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName    = "ISOGdtErrorCode";
        public SdcISOGdtErrorCode(){}
        /// <summary>
        /// The copy gets ErrorCode by plain assignment into a new instance.
        /// </summary>
        public virtual object Clone() =>
            new SdcISOGdtErrorCode()
            {
                ErrorCode   = this.ErrorCode,
            };
        [JsonProperty("errorCode")] public SdcEnum_ErrorCode__SdcISOGdtErrorCode ErrorCode   {get;set;}

        [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    }
}
