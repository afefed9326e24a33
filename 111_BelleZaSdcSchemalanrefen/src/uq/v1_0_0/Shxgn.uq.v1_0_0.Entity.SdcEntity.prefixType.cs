/*
 * Prefix kinds an entity can declare, written by name; Undefined is the zero value and so the
 * default.
 */
using Newtonsoft.Json.Converters;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.utility;
using BelleZa.SdcSchema.lanrefen.uq.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.uq.v1_0_0
{
    [JsonConverter(typeof(StringEnumConverter))]
    public enum SdcEnum_PrefixType__SdcEntity
    {
    Undefined=0,
    Metric=1,
    SiBinary=2,
    }
}
