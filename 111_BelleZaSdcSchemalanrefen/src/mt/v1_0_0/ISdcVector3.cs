/*
 * Exposes the vector's components as one double array under the "data" key. The array is omitted
 * from the JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcVector3 : ISdcSerializable, ICloneable
  {
    [JsonProperty("data", NullValueHandling=NullValueHandling.Ignore)]
    double[] Data { get; }
  }
}
