/*
 * Declares the common JSON shape of an operation: a required string id and an optional name that
 * is omitted when null.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public interface ISdcBaseOperation : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        string Id { get; set; }

        [JsonProperty("name", NullValueHandling = NullValueHandling.Ignore)]
        string Name { get; set; }
    }
}
