/*
 * Declares a PMI feature: a required numeric id, name and feature geometry, plus a list of surface
 * set ids omitted when null.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public interface ISdcPmiFeature : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        UInt64 Id { get; set; }

        [JsonProperty("name")]
        [JsonRequired]
        string Name { get; set; }

        [JsonProperty("feature")]
        [JsonRequired]
        ISdcFeature Feature { get; set; }

        /// <summary>
        /// Get-only, so Newtonsoft.Json can fill it on read only if the implementation supplies a
        /// list instance.
        /// </summary>
        [JsonProperty("surfaceSetIds", NullValueHandling = NullValueHandling.Ignore)]
        List<UInt64> SurfaceSetIds { get; }
    }
}
