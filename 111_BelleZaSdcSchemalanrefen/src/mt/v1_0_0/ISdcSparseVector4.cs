/*
 * Holds x, y, z and w as nullable doubles, and writes each one only when it has a value. A vector
 * may therefore name any subset of its four components: for example, setting only z yields a JSON
 * object with just a z key.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcSparseVector4 : ISdcSerializable, ICloneable
  {
    [JsonProperty("x", NullValueHandling=NullValueHandling.Ignore)]
    double? X { get; set; }

    [JsonProperty("y", NullValueHandling=NullValueHandling.Ignore)]
    double? Y { get; set; }

    [JsonProperty("z", NullValueHandling=NullValueHandling.Ignore)]
    double? Z { get; set; }

    [JsonProperty("w", NullValueHandling=NullValueHandling.Ignore)]
    double? W { get; set; }
  }
}
