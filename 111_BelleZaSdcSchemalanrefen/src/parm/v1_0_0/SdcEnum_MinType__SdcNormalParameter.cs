/*
 * Min-type choices for the normal parameter, with the same three names as its max-type enum,
 * serialized as strings rather than integers.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonConverter(typeof(StringEnumConverter))]
   public enum SdcEnum_MinType__SdcNormalParameter
   {
      Disabled,

      Absolute,

      Factor,
   }
}
