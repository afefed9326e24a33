/*
 * Holds a list of child sample specs together with inherited extra parameters. The list has no
 * setter, so callers fill the list it returns, and a null list is omitted.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcAppendSampleSpec : ISdcSampleSpec, ISdcBusinessEntityAbstract, ISdcHasExtraParameters
  {
    [JsonProperty("sampleSpecs", NullValueHandling=NullValueHandling.Ignore)]
    List<ISdcSampleSpec> SampleSpecs { get; }
  }
}
