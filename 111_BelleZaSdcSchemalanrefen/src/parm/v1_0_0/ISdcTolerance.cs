/*
 * Describes a tolerance by min, max, mu and sigma data points, each Required.Always, together with
 * a type enum and an optional enabled flag.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcTolerance : ISdcSerializable, ICloneable
  {
    /// <summary>
    /// Enabled is nullable and omitted when null, so a tolerance can be written without stating
    /// whether it is enabled.
    /// </summary>
    [JsonProperty("enabled", NullValueHandling=NullValueHandling.Ignore)]
    bool? Enabled { get; set; }

    [JsonProperty("type")]
    SdcEnum_Type__SdcTolerance Type { get; set; }

    [JsonProperty("min", Required = Required.Always)]
    ISdcDataPoint Min { get; set; }

    [JsonProperty("max", Required = Required.Always)]
    ISdcDataPoint Max { get; set; }

    [JsonProperty("mu", Required = Required.Always)]
    ISdcDataPoint Mu { get; set; }

    [JsonProperty("sigma", Required = Required.Always)]
    ISdcDataPoint Sigma { get; set; }
  }
}
