/*
 * Records the outcome of checking one size tolerance on a feature: a pass flag, the lower and
 * upper boundaries, the largest upper and smallest lower measured sizes, the lists of measured
 * sizes, and the feature's id. The flag and the extreme values are stored as given; nothing here
 * computes them from the lists.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [JsonObject]
    public class SdcISOSizeToleranceResult : ISdcISOSizeToleranceResult, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.result:ISOSizeToleranceResult-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName    = "ISOSizeToleranceResult";
        public SdcISOSizeToleranceResult(){}
        /// <summary>
        /// Because the lists hold doubles, ConvertAll gives the copy fully independent lists. Both
        /// lists must be non-null, or the call throws.
        /// </summary>
        public virtual object Clone() =>
            new SdcISOSizeToleranceResult()
            {
                InTolerance         = this.InTolerance,
                MaxUpperMeasuredSize = this.MaxUpperMeasuredSize,
                MinLowerMeasuredSize = this.MinLowerMeasuredSize,
                LowerBoundary       = this.LowerBoundary,
                UpperBoundary       = this.UpperBoundary,
                UpperMeasuredSizes  = this.UpperMeasuredSizes.ConvertAll(x => x),
                LowerMeasuredSizes  = this.LowerMeasuredSizes.ConvertAll(x => x),
                FeatureId           = this.FeatureId,
            };
        /// <summary>
        /// Each JsonRequired property must be present and non-null in the JSON, or Newtonsoft
        /// throws while reading it.
        /// </summary>
        [JsonProperty("inTolerance")          , JsonRequired] public bool            InTolerance          {get;set;}
        [JsonProperty("maxUpperMeasuredSize") , JsonRequired] public double          MaxUpperMeasuredSize {get;set;}
        [JsonProperty("minLowerMeasuredSize") , JsonRequired] public double          MinLowerMeasuredSize {get;set;}
        [JsonProperty("lowerBoundary")        , JsonRequired] public double          LowerBoundary        {get;set;}
        [JsonProperty("upperBoundary")        , JsonRequired] public double          UpperBoundary        {get;set;}
        /// <summary>
        /// A JSON null here is skipped, so the property keeps its empty list.
        /// </summary>
        [JsonProperty("upperMeasuredSizes", NullValueHandling = NullValueHandling.Ignore)] public List<double>    UpperMeasuredSizes   {get;set;} = new();
        [JsonProperty("lowerMeasuredSizes", NullValueHandling = NullValueHandling.Ignore)] public List<double>    LowerMeasuredSizes   {get;set;} = new();
        [JsonProperty("featureId")            , JsonRequired] public System.UInt64   FeatureId            {get;set;}

        [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    }
}
