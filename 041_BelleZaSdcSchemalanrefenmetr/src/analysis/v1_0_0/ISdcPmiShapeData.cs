/*
 * Holds the lists of PMI features and surface sets for an analysis document; either list is left
 * out of the JSON when null.
 */
using System.Collections.Generic;
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0
{
    [JsonObject]
    public interface ISdcPmiShapeData : ISdcSerializable
    {
        [JsonProperty("features", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcPmiFeature> Features { get; }

        [JsonProperty("surfaceSets", NullValueHandling = NullValueHandling.Ignore)]
        List<ISdcSurfaceSet> SurfaceSets { get; }
    }
}
