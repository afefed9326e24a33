using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    // ISO and ASME datum reference cells are children of the compound feature control frames and therefore have no Id of their own

    [JsonObject]
    public interface ISdcISODatumReferenceCell : ISdcSerializable
    {
        /// <summary>
        /// Required indicator, which may be a common indicator with children.
        /// </summary>
        [JsonProperty("datumIndicator")]
        [JsonRequired]
        ISdcISOBaseDatumIndicator DatumIndicator { get; set; }
    }
}
