/*
 * Extends the Monte Carlo sample spec with a required default tolerance and an optional
 * operatingPoints sample spec, which is omitted when null. Its declared members match those of the
 * grid-search tolerance spec.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcMonteCarloToleranceSampleSpec : ISdcMonteCarloSampleSpec, ISdcSampleSpec, ISdcBusinessEntityAbstract, ISdcHasParameterSelector, ISdcHasExtraParameters
  {
    [JsonProperty("operatingPoints", NullValueHandling=NullValueHandling.Ignore)]
    ISdcSampleSpec OperatingPoints { get; set; }

    [JsonProperty("defaultTolerance", Required = Required.Always)]
    ISdcTolerance DefaultTolerance { get; set; }
  }
}
