/*
 * Pairs a minimum and a maximum double as a cloneable JSON object. Both keys are Required.Always,
 * so neither may be missing or null on read.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcRange1 : ISdcSerializable, ICloneable
  {
    [JsonProperty("minimum", Required = Required.Always)]
    double Minimum { get; set; }

    [JsonProperty("maximum", Required = Required.Always)]
    double Maximum { get; set; }
  }
}
