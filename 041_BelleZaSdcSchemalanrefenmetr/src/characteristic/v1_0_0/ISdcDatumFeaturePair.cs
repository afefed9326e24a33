using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    /// <summary>
    /// Pairs a datum feature with a considered feature; all ids are required.
    /// </summary>
    [JsonObject]
    public interface ISdcDatumFeaturePair : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        ulong Id { get; set; }

        [JsonProperty("datumFeatureId")]
        [JsonRequired]
        ulong DatumFeatureId { get; set; }    // This is a reference to ISdcFaceMark

        [JsonProperty("consideredFeatureId")]
        [JsonRequired]
        ulong ConsideredFeatureId { get; set; }  // This is a reference to ISdcFaceMark
    }
}
