/*
 * Max-type choices for a default/min/max parameter; StringEnumConverter writes each value as its
 * member name, not its number.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonConverter(typeof(StringEnumConverter))]
   public enum SdcEnum_MaxType__SdcHasDefaultMinMax
   {
      Disabled,

      Absolute,

      Factor,

      Relative,
   }
}
