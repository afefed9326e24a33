/*
 * Max-type choices for the normal parameter, written as names by StringEnumConverter; unlike the
 * default/min/max variant it has no Relative member.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonConverter(typeof(StringEnumConverter))]
   public enum SdcEnum_MaxType__SdcNormalParameter
   {
      Disabled,

      Absolute,

      Factor,
   }
}
