/*
 * Records the outcome of checking one geometric tolerance: a pass flag, a clearance value, the
 * per-feature and per-datum results behind it, and the tolerance's id. InTolerance, Clearance and
 * ToleranceId are JsonRequired, so Newtonsoft rejects JSON that lacks any of them.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0
{
    [JsonObject]
    public class SdcISOGeometricToleranceResult : ISdcISOGeometricToleranceResult, ISdcSerializable, ICloneable
    {
        [JsonIgnore] public const string SdcStaticJsonType = "lanrefen.metr.result:ISOGeometricToleranceResult-1.0.0";
        [JsonIgnore] public const string SdcBareTypeName    = "ISOGeometricToleranceResult";
        public SdcISOGeometricToleranceResult(){}
        /// <summary>
        /// ConvertAll gives new lists that hold the same result objects, so an element edited
        /// through the copy also changes in the original. Both lists must be non-null here.
        /// </summary>
        public virtual object Clone() =>
            new SdcISOGeometricToleranceResult()
            {
                InTolerance         = this.InTolerance,
                Clearance           = this.Clearance,
                FeatureResults      = this.FeatureResults.ConvertAll(x => x),
                DatumResults        = this.DatumResults.ConvertAll(x => x),
                ToleranceId         = this.ToleranceId,
            };
        [JsonProperty("inTolerance")    , JsonRequired] public bool                         InTolerance         {get;set;}
        [JsonProperty("clearance")      , JsonRequired] public double                       Clearance           {get;set;}
        /// <summary>
        /// A JSON null is skipped, which leaves the empty list in place.
        /// </summary>
        [JsonProperty("featureResults", NullValueHandling = NullValueHandling.Ignore)] public List<ISdcISOFeatureResult>         FeatureResults      {get;set;} = new();
        [JsonProperty("datumResults"  , NullValueHandling = NullValueHandling.Ignore)] public List<ISdcISODatumResult>           DatumResults        {get;set;} = new();
        [JsonProperty("toleranceId")    , JsonRequired] public System.UInt64                ToleranceId         {get;set;}

        [JsonIgnore] public string SdcJsonType => SdcStaticJsonType;
    }
}
