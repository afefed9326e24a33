/*
 * Describes an applicator with files that names a required newExtension string and three optional
 * lists: tags, parameter references and paths. None of the lists has a setter, so callers add to
 * the lists they get back. A null list is omitted from the JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.fs.v1_0_0;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcMustacheApplicator : ISdcApplicator, ISdcBusinessEntityAbstract, ISdcHasFiles
  {
    [JsonProperty("newExtension", Required = Required.Always)]
    string NewExtension { get; set; }

    [JsonProperty("tags", NullValueHandling=NullValueHandling.Ignore)]
    List<string> Tags { get; }

    [JsonProperty("parameters", NullValueHandling=NullValueHandling.Ignore)]
    List<SdcParameter__Ref> Parameters { get; }

    [JsonProperty("paths", NullValueHandling=NullValueHandling.Ignore)]
    List<string> Paths { get; }
  }
}
