/*
 * Exposes the quaternion as one double array under the "xyzw" key, with no setter. The array is
 * omitted from the JSON when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;

namespace BelleZa.SdcSchema.lanrefen.mt.v1_0_0
{
  [JsonObject]
  public interface ISdcQuaternion : ISdcSerializable, ICloneable
  {
    [JsonProperty("xyzw", NullValueHandling=NullValueHandling.Ignore)]
    double[] Xyzw { get; }
  }
}
