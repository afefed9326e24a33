/*
 * Groups tolerances for simultaneous evaluation by listing their ulong ids, written as JSON
 * numbers.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcSimultaneousEvaluation
        : ISdcSerializable
    {
        /// <summary>
        /// The list is get-only and is dropped from the output when null.
        /// </summary>
        [JsonProperty("toleranceIds", NullValueHandling = NullValueHandling.Ignore)]
        public abstract System.Collections.Generic.List<ulong> ToleranceIds { get; }
    }
}
