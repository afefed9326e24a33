/*
 * Attaches a data frame of extra parameters. It is Required.Always, so every implementing sample
 * spec must carry one in its JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcHasExtraParameters : ISdcSerializable, ICloneable
  {
    [JsonProperty("extraParameters", Required = Required.Always)]
    ISdcDataFrame ExtraParameters { get; set; }
  }
}
