/*
 * Groups child sample specs under one spec. The list can only be read through the property, not
 * replaced, and is omitted from the JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcCrossProductSampleSpec : ISdcSampleSpec, ISdcBusinessEntityAbstract
  {
    [JsonProperty("sampleSpecs", NullValueHandling=NullValueHandling.Ignore)]
    List<ISdcSampleSpec> SampleSpecs { get; }
  }
}
