/*
 * Declares the base datum: a required numeric id, name and description, plus a list of feature ids
 * that is left out of the JSON when null.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcBaseDatum : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        ulong Id { get; set; }

        [JsonProperty("name")]
        [JsonRequired]
        string Name { get; set; }

        [JsonProperty("description")]
        [JsonRequired]
        string Description { get; set; }

        [JsonProperty("featureIds", NullValueHandling = NullValueHandling.Ignore)]
        List<ulong> FeatureIds { get; }

    }
}
