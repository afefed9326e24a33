/*
 * Extends the Monte Carlo sample spec, so it also carries count and randomSeed. It adds a required
 * default tolerance and an optional operatingPoints sample spec, which is omitted when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcGridSearchToleranceSampleSpec : ISdcMonteCarloSampleSpec, ISdcSampleSpec, ISdcBusinessEntityAbstract, ISdcHasParameterSelector, ISdcHasExtraParameters
  {
    [JsonProperty("operatingPoints", NullValueHandling=NullValueHandling.Ignore)]
    ISdcSampleSpec OperatingPoints { get; set; }

    [JsonProperty("defaultTolerance", Required = Required.Always)]
    ISdcTolerance DefaultTolerance { get; set; }
  }
}
