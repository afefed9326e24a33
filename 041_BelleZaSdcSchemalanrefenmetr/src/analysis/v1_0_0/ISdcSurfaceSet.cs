/*
 * Declares a surface set as a required UInt64 id and a list of CAD path strings, the list omitted
 * from the JSON when null.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public interface ISdcSurfaceSet : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        UInt64 Id { get; set; }

        [JsonProperty("cadPaths", NullValueHandling = NullValueHandling.Ignore)]
        List<string> CadPaths { get;  }
    }
}
