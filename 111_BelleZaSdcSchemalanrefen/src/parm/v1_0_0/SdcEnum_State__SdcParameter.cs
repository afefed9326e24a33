/*
 * Parameter state values; StringEnumConverter emits the member name, so renaming a member changes
 * the JSON while reordering does not.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonConverter(typeof(StringEnumConverter))]
   public enum SdcEnum_State__SdcParameter
   {
      Active,

      Inactive,

      Exclude,
   }
}
