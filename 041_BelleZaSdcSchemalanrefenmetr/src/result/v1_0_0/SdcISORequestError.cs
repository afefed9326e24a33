/*
 * Describes why an ISO tolerance request failed: an error code, an optional message, the geometric
 * tolerances that erred, and result tuples naming the datum, size tolerance or feature involved.
 * ErrorCode and DatumError are JsonRequired and start filled in. The other members may be missing
 * or null in JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [JsonObject]
    public class SdcISORequestError : ISdcISORequestError, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.result:ISORequestError-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName    = "ISORequestError";
        public SdcISORequestError(){}
        /// <summary>
        /// Clone casts ErrorCode and DatumError to ICloneable and calls Clone with no null check,
        /// so both must be non-null and cloneable or it throws. The two optional tuples use ?. and
        /// stay null. GeometricToleranceErrors becomes a new list that shares its elements.
        /// </summary>
        public virtual object Clone() =>
            new SdcISORequestError()
            {
                ErrorCode                  = (ISdcISOGdtErrorCode)((ICloneable)this.ErrorCode).Clone(),
                ErrorString                = this.ErrorString,
                GeometricToleranceErrors   = this.GeometricToleranceErrors.ConvertAll(x => x),
                DatumError                 = (ISdcResultTuple)((ICloneable)this.DatumError).Clone(),
                SizeToleranceError         = (ISdcResultTuple)((ICloneable)this.SizeToleranceError)?.Clone(),
                FeatureError               = (ISdcResultTuple)((ICloneable)this.FeatureError)?.Clone(),
            };
        [JsonProperty("errorCode")  , JsonRequired] public ISdcISOGdtErrorCode             ErrorCode                  {get;set;} = new SdcISOGdtErrorCode();
        [JsonProperty("errorString", NullValueHandling = NullValueHandling.Ignore)] public string         ErrorString                {get;set;}
        [JsonProperty("geometricToleranceErrors", NullValueHandling = NullValueHandling.Ignore)] public List<ISdcResultTuple>      GeometricToleranceErrors   {get;set;} = new();
        [JsonProperty("datumError")   , JsonRequired] public ISdcResultTuple               DatumError                 {get;set;} = new SdcResultTuple();
        /// <summary>
        /// The optional tuples start null and are left out of written JSON while they are null.
        /// </summary>
        [JsonProperty("sizeToleranceError", NullValueHandling = NullValueHandling.Ignore)] public ISdcResultTuple         SizeToleranceError         {get;set;}
        [JsonProperty("featureError"      , NullValueHandling = NullValueHandling.Ignore)] public ISdcResultTuple         FeatureError               {get;set;}

        [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    }
}
