using System;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [JsonObject]
    public partial interface ISdcTimeSpan : ISdcSerializable
    {
        /// <summary>
        /// Milliseconds held as a double, and required.
        /// </summary>
        [JsonProperty("timespanMs", Required = Required.Always)]
        Double TimespanMs {get; set;}

    }
}
