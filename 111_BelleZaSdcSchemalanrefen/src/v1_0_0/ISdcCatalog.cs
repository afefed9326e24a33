/*
 * Bundles the two catalogs, units and quantities plus rich types; both are required, so a catalog
 * missing either key fails to deserialize.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.v1_0_0
{
    [JsonObject]
    public partial interface ISdcCatalog : ISdcSerializable
    {
        [JsonProperty("uq", Required = Required.Always)]
        ISdcUnitsAndQuantities Uq { get; set; }


        [JsonProperty("rt", Required = Required.Always)]
        ISdcRichTypesCatalog Rt { get; set; }
    }
}
