/*
 * Gathers a design space: a required directory reference, string-keyed maps of parameters,
 * constraints, applicators and sample specs, and a list of includes. The includes list has no
 * setter and is omitted when null.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcDesignSpace : ISdcBusinessEntityAbstract
  {
    [JsonProperty("directory", Required = Required.Always)]
    SdcDirectory__Ref Directory { get; set; }

    /// <summary>
    /// These maps set no null handling, so under default serializer settings a null map is written
    /// as JSON null rather than skipped.
    /// </summary>
    [JsonProperty("parameters")]
    Dictionary<string, ISdcParameter> Parameters { get; set; }

    [JsonProperty("constraints")]
    Dictionary<string, ISdcConstraint> Constraints { get; set; }

    [JsonProperty("applicators")]
    Dictionary<string, ISdcApplicator> Applicators { get; set; }

    [JsonProperty("includes", NullValueHandling=NullValueHandling.Ignore)]
    List<ISdcInclude> Includes { get; }

    [JsonProperty("samples")]
    Dictionary<string, ISdcSampleSpec> Samples { get; set; }
  }
}
