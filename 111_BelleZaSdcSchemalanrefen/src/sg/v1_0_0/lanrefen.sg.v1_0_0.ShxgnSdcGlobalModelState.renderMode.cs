/*
 * Lists the render modes a global model state can take; the string enum converter writes them to
 * JSON as their names.
 */
using Newtonsoft.Json.Converters;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.sg.v1_0_0;


namespace BelleZa.SdcSchema.lanrefen.sg.v1_0_0
{
    [JsonConverter(typeof(StringEnumConverter))]
    public enum SdcEnum_RenderMode__SdcGlobalModelState
    {
        Mesh=0,
        Line=1,
        LineMesh=2,
    }


}
