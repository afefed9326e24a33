/*
 * Requires a sample count and a random seed, both longs, on top of the inherited parameter
 * selectors and extra parameters. Neither may be missing from the JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcMonteCarloSampleSpec : ISdcSampleSpec, ISdcBusinessEntityAbstract, ISdcHasParameterSelector, ISdcHasExtraParameters
  {
    [JsonProperty("count", Required = Required.Always)]
    long Count { get; set; }

    [JsonProperty("randomSeed", Required = Required.Always)]
    long RandomSeed { get; set; }
  }
}
