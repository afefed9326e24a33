/*
 * Pulls another design space in under a required namespace string and a required space reference,
 * along with the inherited activate and deactivate lists.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcInclude : ISdcHasParameterSelector
  {
    [JsonProperty("namespace", Required = Required.Always)]
    string Namespace { get; set; }

    [JsonProperty("space", Required = Required.Always)]
    SdcDesignSpace__Ref Space { get; set; }
  }
}
