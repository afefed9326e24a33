/*
 * Defines a parameter with mu and sigma plus default, min and max values. All five are
 * Required.Always data points, and they sit on top of the base parameter fields.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcNormalParameter : ISdcParameter, ISdcBusinessEntityAbstract
  {
    [JsonProperty("defaultValue", Required = Required.Always)]
    ISdcDataPoint DefaultValue { get; set; }

    [JsonProperty("mu", Required = Required.Always)]
    ISdcDataPoint Mu { get; set; }

    [JsonProperty("sigma", Required = Required.Always)]
    ISdcDataPoint Sigma { get; set; }

    [JsonProperty("min", Required = Required.Always)]
    ISdcDataPoint Min { get; set; }

    [JsonProperty("max", Required = Required.Always)]
    ISdcDataPoint Max { get; set; }

    /// <summary>
    /// MinType and MaxType are non-nullable enums with no Required setting. They are therefore
    /// always written, but may be absent on read, which leaves the current value unchanged.
    /// </summary>
    [JsonProperty("minType")]
    SdcEnum_MinType__SdcNormalParameter MinType { get; set; }

    [JsonProperty("maxType")]
    SdcEnum_MaxType__SdcNormalParameter MaxType { get; set; }
  }
}
