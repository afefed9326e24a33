/*
 * Base of the parameter interfaces here: a required label, description and tolerance, an optional
 * tag list omitted when null, and a state enum.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcParameter : ISdcBusinessEntityAbstract
  {
    [JsonProperty("label", Required = Required.Always)]
    string Label { get; set; }

    [JsonProperty("description", Required = Required.Always)]
    string Description { get; set; }

    /// <summary>
    /// State sets no Required or null handling, so JSON without it leaves the implementation's
    /// current value in place.
    /// </summary>
    [JsonProperty("state")]
    SdcEnum_State__SdcParameter State { get; set; }

    [JsonProperty("tags", NullValueHandling=NullValueHandling.Ignore)]
    List<string> Tags { get; }

    [JsonProperty("tolerance", Required = Required.Always)]
    ISdcTolerance Tolerance { get; set; }
  }
}
