/*
 * A model entity with a required part reference, format string and reference to the model it was
 * generated from, plus optional files keyed by string.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.ws.rp.v1_0_0
{
  [JsonObject]
  public interface ISdcModel : ISdcBusinessEntity
  {
    [JsonProperty("part", Required = Required.Always)]
    SdcPart__Ref Part { get; set; }
    [JsonProperty("files")]
    Dictionary<string, SdcFile__Ref> Files { get; set; }
    [JsonProperty("format", Required = Required.Always)]
    string Format { get; set; }
    /// <summary>
    /// Required.Always forbids null here, so every serialized model must point at some source
    /// model.
    /// </summary>
    [JsonProperty("generatedFrom", Required = Required.Always)]
    SdcModel__Ref GeneratedFrom { get; set; }
  }
}
