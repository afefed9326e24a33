/*
 * Holds statistical tolerance results for one item, keyed by a ulong id, with zone points,
 * deviation vectors and scalar deviations. Each list has only a getter and is left out of the JSON
 * when null.
 */
using System;
using System.Collections.Generic;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using BelleZa.SdcSchema.lanrefen.mt.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
    [JsonObject]
    public partial interface ISdcStatisticalToleranceResults : lanrefen.generated.ISdcSerializable, ICloneable {
        /// <summary>
        /// The only property here that must appear in the JSON; deserializing fails without it.
        /// </summary>
        [JsonProperty("id", Required=Required.Always)]
        ulong Id { get; set; }

        [JsonProperty("zonePoints", NullValueHandling=NullValueHandling.Ignore)]
        List<ISdcVector3> ZonePoints { get; }

        [JsonProperty("zoneDeviationVectors", NullValueHandling=NullValueHandling.Ignore)]
        List<ISdcVector3> ZoneDeviationVectors { get; }

        [JsonProperty("zoneDeviations", NullValueHandling=NullValueHandling.Ignore)]
        List<double> ZoneDeviations { get; }

    }
}
