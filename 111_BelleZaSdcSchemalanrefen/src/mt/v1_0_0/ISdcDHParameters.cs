/*
 * Declares four doubles, a, theta, d and alpha, as a serializable, cloneable JSON object. All four
 * are Required.Always, so input missing any key fails to deserialize.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcDHParameters : ISdcSerializable, ICloneable
  {
    [JsonProperty("a", Required = Required.Always)]
    double A { get; set; }

    [JsonProperty("theta", Required = Required.Always)]
    double Theta { get; set; }

    [JsonProperty("d", Required = Required.Always)]
    double D { get; set; }

    [JsonProperty("alpha", Required = Required.Always)]
    double Alpha { get; set; }
  }
}
