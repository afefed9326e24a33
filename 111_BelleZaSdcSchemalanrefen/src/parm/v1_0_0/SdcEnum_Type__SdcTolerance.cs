/*
 * Tolerance type values, serialized by name; reordering members only shifts the underlying
 * integers, which name-based JSON does not carry.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonConverter(typeof(StringEnumConverter))]
   public enum SdcEnum_Type__SdcTolerance
   {
      Fixed,

      Relative,

      RelativeFactor,
   }
}
