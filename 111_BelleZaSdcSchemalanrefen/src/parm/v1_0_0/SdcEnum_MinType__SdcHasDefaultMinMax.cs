/*
 * Min-type choices for a default/min/max parameter, matching its max-type enum member for member
 * and serialized as names.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonConverter(typeof(StringEnumConverter))]
   public enum SdcEnum_MinType__SdcHasDefaultMinMax
   {
      Disabled,

      Absolute,

      Factor,

      Relative,
   }
}
