/*
 * Holds optional x, y and z components as nullable doubles. A null component is omitted on write
 * and a JSON null is skipped on read, so any subset of axes can appear.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcSparseVector3 : ISdcSerializable, ICloneable
  {
    [JsonProperty("x", NullValueHandling=NullValueHandling.Ignore)]
    double? X { get; set; }

    [JsonProperty("y", NullValueHandling=NullValueHandling.Ignore)]
    double? Y { get; set; }

    [JsonProperty("z", NullValueHandling=NullValueHandling.Ignore)]
    double? Z { get; set; }
  }
}
