/*
 * A business entity carrying one identification string under the required JSON key "value"; a
 * missing or null value makes deserialization throw.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcIdentifier : ISdcBusinessEntity
   {
      /// <summary>
      /// The identification string.
      /// </summary>
      [
         JsonProperty(PropertyName = "value", Required = Required.Always)
      ]
      string Value { get; set; }
   }
}
