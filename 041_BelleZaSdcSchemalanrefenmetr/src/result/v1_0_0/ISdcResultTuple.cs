using System;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;

namespace BelleZa.SdcSchema.lanrefen.metr.result.v1_0_0 {
    /// <summary>
    ///     Records the association between a graphics ID, and the name of the PMI that defines it.
    /// </summary>
    [JsonObject]
    public partial interface ISdcResultTuple : lanrefen.generated.ISdcSerializable, ICloneable {

        /// <summary>
        ///     The graphics ID referencing a PMI
        /// </summary>
        [JsonProperty("id", Required=Required.Always)]
        ulong Id { get; set; }

        /// <summary>
        ///     The name of the PMI referenced by the graphics ID
        /// </summary>
        [JsonProperty("name", Required=Required.Always)]
        string Name { get; set; }

    }
}
