using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Entity that stands in for another by reference. "reference" is required, so a reference
   /// entity without a target fails to deserialize.
   /// </summary>
   [JsonObject]
   public interface ISdcBusinessEntityReference : ISdcBusinessEntityAbstract
   {
      /// <summary>
      /// A reference to a ISdcBusinessEntityAbstract that is considered to be the same object.
      /// </summary>
      [
         JsonProperty(PropertyName = "reference", Required = Required.Always)
      ]
      SdcBusinessEntityAbstract__Ref Reference { get; set; }
   }
}
