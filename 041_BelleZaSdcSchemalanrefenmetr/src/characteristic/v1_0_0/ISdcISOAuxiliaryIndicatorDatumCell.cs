/*
 * Declares a datum cell for an auxiliary indicator: a required numeric id and a required datum
 * indicator object.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISOAuxiliaryIndicatorDatumCell : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        ulong Id { get; set; }

        [JsonProperty("datumIndicator")]
        [JsonRequired]
        ISdcISOBaseDatumIndicator DatumIndicator { get; set; }
    }
}
