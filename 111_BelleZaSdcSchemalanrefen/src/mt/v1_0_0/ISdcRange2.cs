/*
 * Bounds a range by minimum and maximum ISdcVector2 values. Each is Required.Always, so a missing
 * or null corner fails deserialization.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcRange2 : ISdcSerializable, ICloneable
  {
    [JsonProperty("minimum", Required = Required.Always)]
    ISdcVector2 Minimum { get; set; }

    [JsonProperty("maximum", Required = Required.Always)]
    ISdcVector2 Maximum { get; set; }
  }
}
