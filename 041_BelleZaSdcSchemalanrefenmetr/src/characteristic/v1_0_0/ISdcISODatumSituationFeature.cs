/*
 * Wraps one situation feature enum value in its own JSON object, written on every serialization
 * because it is neither nullable nor skipped.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.pmi.v1_0_0;      //SdcEnum_ISODatumSituationFeature

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISODatumSituationFeature : ISdcSerializable
    {
        [JsonProperty("iSODatumSituationFeature")]
        SdcEnum_ISODatumSituationFeature__SdcISODatumSituationFeature ISODatumSituationFeature { get; set; }
    }
}
