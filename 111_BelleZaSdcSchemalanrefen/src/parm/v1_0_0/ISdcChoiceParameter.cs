/*
 * Defines a parameter whose defaultValue and values are data points, both Required.Always. It adds
 * these to the label, description, state, tags and tolerance it inherits from ISdcParameter.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcChoiceParameter : ISdcParameter, ISdcBusinessEntityAbstract
  {
    [JsonProperty("defaultValue", Required = Required.Always)]
    ISdcDataPoint DefaultValue { get; set; }

    [JsonProperty("values", Required = Required.Always)]
    ISdcDataPoint Values { get; set; }
  }
}
