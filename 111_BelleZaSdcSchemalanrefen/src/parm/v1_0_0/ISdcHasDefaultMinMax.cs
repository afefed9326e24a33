/*
 * Bundles a default value with min and max data points, all Required.Always, plus minType and
 * maxType enums. The interface is cloneable and serializable.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using System;
using System.ComponentModel;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcHasDefaultMinMax : ISdcSerializable, ICloneable
  {
    [JsonProperty("defaultValue", Required = Required.Always)]
    ISdcDataPoint DefaultValue { get; set; }

    [JsonProperty("min", Required = Required.Always)]
    ISdcDataPoint Min { get; set; }

    [JsonProperty("max", Required = Required.Always)]
    ISdcDataPoint Max { get; set; }

    /// <summary>
    /// No Required or null handling is set on these enums, so JSON without minType or maxType
    /// leaves the implementing object's existing value in place.
    /// </summary>
    [JsonProperty("minType")]
    SdcEnum_MinType__SdcHasDefaultMinMax MinType { get; set; }

    [JsonProperty("maxType")]
    SdcEnum_MaxType__SdcHasDefaultMinMax MaxType { get; set; }
  }
}
