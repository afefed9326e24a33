/*
 * Extends the base property with one required unit reference; a missing or null "unit" makes
 * Json.NET throw on read and on write.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonObject]
    public partial interface ISdcUnitProperty : ISdcProperty, ISdcSerializable
    {
        [JsonProperty("unit", Required = Required.Always)]
        ISdcReference Unit {get; set;}


    }


}
