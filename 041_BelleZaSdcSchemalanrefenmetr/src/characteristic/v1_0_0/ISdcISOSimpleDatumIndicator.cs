/*
 * Adds a required numeric datum id to the base datum indicator contract for JSON exchange.
 */
using BelleZa.SdcAppLibrary.Common;
using BelleZa.SdcSchema.lanrefen.generated;
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOSimpleDatumIndicator
        : ISdcISOBaseDatumIndicator
        , ISdcSerializable
    {
        /// <summary>
        /// Json.NET rejects input that lacks this key.
        /// </summary>
        [JsonProperty("datumId", Required = Required.Always)]
        public abstract ulong DatumId { get; set; }
    }
}
