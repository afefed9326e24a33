/*
 * Alpha modes for a PBR material, written by name, so JSON holds "Blend" or "Opaque" rather than 0
 * or 1.
 */
using Newtonsoft.Json.Converters;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.rt.v1_0_0;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonConverter(typeof(StringEnumConverter))]
    public enum SdcEnum_AlphaMode__SdcPBRMaterialProperty
    {
        Blend=0,
        Opaque=1,
    }


}
