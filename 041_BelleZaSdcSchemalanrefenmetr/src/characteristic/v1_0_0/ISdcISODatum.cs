/*
 * Extends the base datum with an optional projected distance that is omitted from the JSON when
 * null.
 */
using Newtonsoft.Json;

using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.metr.pmi.v1_0_0;                        //SdcEnum_ISODatumMaterialModifier 

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonObject]
    public interface ISdcISODatum : ISdcBaseDatum
    {
        [JsonProperty("projectedDistance", NullValueHandling = NullValueHandling.Ignore)]
        double? ProjectedDistance { get; set; }
    }
}
