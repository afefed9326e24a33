/*
 * Carries the full answer to an ISO tolerance request: an overall in-tolerance flag and lists of
 * geometric, size and statistical results. It also has error fields like those of the request
 * error type: a code, a message, the geometric tolerances that erred, and tuples for the datum,
 * size tolerance and feature. FeaturesAreInTolerance and ErrorCode must appear in JSON; every
 * other member may be missing.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [JsonObject]
    public class SdcISOToleranceRequestResult : ISdcISOToleranceRequestResult, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.result:ISOToleranceRequestResult-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName    = "ISOToleranceRequestResult";
        public SdcISOToleranceRequestResult(){}
        /// <summary>
        /// Lists are copied into new lists that share their elements, so changing an element
        /// through the copy changes the original too. ErrorCode is cloned through ICloneable
        /// without a null check and must be set. The three error tuples use ?. and stay null when
        /// null.
        /// </summary>
        public virtual object Clone() =>
            new SdcISOToleranceRequestResult()
            {
                FeaturesAreInTolerance   = this.FeaturesAreInTolerance,
                GeometricToleranceResults = this.GeometricToleranceResults.ConvertAll(x => x),
                SizeToleranceResults     = this.SizeToleranceResults.ConvertAll(x => x),
                StatisticalResults       = this.StatisticalResults.ConvertAll(x => x),
                ErrorCode                = (ISdcISOGdtErrorCode)((ICloneable)this.ErrorCode).Clone(),
                ErrorString              = this.ErrorString,
                ErrorGeometricTolerances = this.ErrorGeometricTolerances.ConvertAll(x => x),
                ErrorDatum               = (ISdcResultTuple)((ICloneable)this.ErrorDatum)?.Clone(),
                ErrorSizeTolerance       = (ISdcResultTuple)((ICloneable)this.ErrorSizeTolerance)?.Clone(),
                ErrorFeature             = (ISdcResultTuple)((ICloneable)this.ErrorFeature)?.Clone(),
            };
        /// <summary>
        /// This is a plain stored flag; nothing in this class derives it from the result lists.
        /// </summary>
        [JsonProperty("featuresAreInTolerance")   , JsonRequired] public bool                     FeaturesAreInTolerance   {get;set;}
        [JsonProperty("geometricToleranceResults", NullValueHandling = NullValueHandling.Ignore)] public List<ISdcISOGeometricToleranceResult>    GeometricToleranceResults {get;set;} = new();
        [JsonProperty("sizeToleranceResults"     , NullValueHandling = NullValueHandling.Ignore)] public List<ISdcISOSizeToleranceResult>           SizeToleranceResults     {get;set;} = new();
        [JsonProperty("statisticalResults"       , NullValueHandling = NullValueHandling.Ignore)] public List<ISdcStatisticalToleranceResults>     StatisticalResults       {get;set;} = new();
        /// <summary>
        /// Starts as a fresh SdcISOGdtErrorCode, so a new instance can be cloned and serialized
        /// without setting it first.
        /// </summary>
        [JsonProperty("errorCode")    , JsonRequired] public ISdcISOGdtErrorCode  ErrorCode                {get;set;} = new SdcISOGdtErrorCode();
        [JsonProperty("errorString"              , NullValueHandling = NullValueHandling.Ignore)] public string              ErrorString              {get;set;}
        [JsonProperty("errorGeometricTolerances" , NullValueHandling = NullValueHandling.Ignore)] public List<ISdcResultTuple>              ErrorGeometricTolerances {get;set;} = new();
        /// <summary>
        /// These start null and are dropped from written JSON while null. With
        /// NullValueHandling.Ignore, a JSON null also leaves them null.
        /// </summary>
        [JsonProperty("errorDatum"               , NullValueHandling = NullValueHandling.Ignore)] public ISdcResultTuple              ErrorDatum               {get;set;}
        [JsonProperty("errorSizeTolerance"       , NullValueHandling = NullValueHandling.Ignore)] public ISdcResultTuple              ErrorSizeTolerance       {get;set;}
        [JsonProperty("errorFeature"             , NullValueHandling = NullValueHandling.Ignore)] public ISdcResultTuple              ErrorFeature             {get;set;}

        [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    }
}
