/*
 * Declares the fields every characteristic carries in JSON: a numeric id, a characteristic id
 * string, a description and a key-characteristic flag, all required on deserialization.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcBaseCharacteristic : ISdcSerializable
    {
        [JsonProperty("id")]
        [JsonRequired]
        ulong Id { get; set; }

        [JsonProperty("characteristicId")]
        [JsonRequired]
        string CharacteristicId { get; set; }

        [JsonProperty("description")]
        [JsonRequired]
        string Description { get; set; }

        [JsonProperty("isKeyCharacteristic")]
        [JsonRequired]
        bool IsKeyCharacteristic { get; set; }

    }
}
