/*
 * Holds optional x and y components as nullable doubles. A null component is left out of the JSON,
 * so a vector may carry either axis alone.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcSparseVector2 : ISdcSerializable, ICloneable
  {
    [JsonProperty("x", NullValueHandling=NullValueHandling.Ignore)]
    double? X { get; set; }

    [JsonProperty("y", NullValueHandling=NullValueHandling.Ignore)]
    double? Y { get; set; }
  }
}
