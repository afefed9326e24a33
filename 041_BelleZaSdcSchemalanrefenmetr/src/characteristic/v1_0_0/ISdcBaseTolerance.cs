/*
 * Extends the base characteristic with the ids of toleranced features, a list omitted from the
 * JSON when null.
 */
using Newtonsoft.Json;
using System.Collections.Generic;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcBaseTolerance : ISdcBaseCharacteristic
    {
        [JsonProperty("tolerancedFeatureIds", NullValueHandling = NullValueHandling.Ignore)]
        List<ulong> TolerancedFeatureIds { get; }
    }
}
