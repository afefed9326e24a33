/*
 * Adds a required boolean "visible" flag to the inherited property members, so the key must be
 * present when read.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonObject]
    public partial interface ISdcVisibilityProperty : ISdcProperty, ISdcSerializable
    {
        [JsonProperty("visible", Required = Required.Always)]
        bool Visible {get; set;}


    }


}
