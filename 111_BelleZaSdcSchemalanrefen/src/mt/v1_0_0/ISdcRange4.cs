/*
 * Bounds a range by minimum and maximum corners typed as ISdcVector3. Both are Required.Always, so
 * neither may be absent or null in the JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcRange4 : ISdcSerializable, ICloneable
  {
    [JsonProperty("minimum", Required = Required.Always)]
    ISdcVector3 Minimum { get; set; }

    [JsonProperty("maximum", Required = Required.Always)]
    ISdcVector3 Maximum { get; set; }
  }
}
