/*
 * Carries grid-search settings: an optional default count, which is omitted when null, and a map
 * of counts keyed by parameter id. It also inherits parameter selectors and extra parameters.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcGridSearchSampleSpec : ISdcSampleSpec, ISdcBusinessEntityAbstract, ISdcHasParameterSelector, ISdcHasExtraParameters
  {
    [JsonProperty("continuousCountDefault", NullValueHandling=NullValueHandling.Ignore)]
    long? ContinuousCountDefault { get; set; }

    [JsonProperty("continuousCountByParameterId")]
    Dictionary<string, long> ContinuousCountByParameterId { get; set; }
  }
}
