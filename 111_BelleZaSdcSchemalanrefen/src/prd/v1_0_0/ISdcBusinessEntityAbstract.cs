using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Base for business entities. Every implementation must carry a non-null "name", or
   /// Newtonsoft.Json throws.
   /// </summary>
   [JsonObject]
   public interface ISdcBusinessEntityAbstract : ISdcSerializable
   {
      /// <summary>
      /// This property is the name of an object.
      /// </summary>
      [
         JsonProperty(PropertyName = "name", Required = Required.Always)
      ]
      string Name { get; set; }
   }
}
