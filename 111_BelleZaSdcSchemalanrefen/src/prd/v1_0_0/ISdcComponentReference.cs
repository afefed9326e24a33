/*
 * A business entity that points at a component through a required "reference" ref; deserialization
 * fails if the ref is missing or null.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcComponentReference : ISdcBusinessEntity
   {
      /// <summary>
      /// A ref to the component.
      /// </summary>
      [
         JsonProperty(PropertyName = "reference", Required = Required.Always)
      ]
      SdcComponent__Ref Reference { get; set; }
   }
}
