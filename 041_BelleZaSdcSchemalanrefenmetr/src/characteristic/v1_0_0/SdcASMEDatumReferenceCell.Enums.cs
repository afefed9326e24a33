/*
 * Enums for an ASME datum reference cell, serialized by member name: six degree-of-freedom letters
 * and three material boundary modifiers.
 */
using Newtonsoft.Json;

namespace BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0
{
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_CustomizedDegreeOfFreedoms__SdcASMEDatumReferenceCell
    {
        X,
        Y,
        Z,
        U,
        V,
        W,
    }
    [JsonConverter(typeof(Newtonsoft.Json.Converters.StringEnumConverter))]
    public enum SdcEnum_Modifier__SdcASMEDatumReferenceCell
    {
        /// <summary>
        /// RMB is member zero and is the default.
        /// </summary>
        RMB,
        MMB,
        LMB,
    }
}
