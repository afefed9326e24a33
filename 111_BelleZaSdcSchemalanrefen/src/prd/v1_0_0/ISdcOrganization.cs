using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Organization entity. Its own reference is written as "_id" and is optional.
   /// </summary>
   [JsonObject]
   public interface ISdcOrganization : ISdcBusinessEntity, IRefable
   {
      /// <summary>
      /// An organization reference. Contains a simple GUID. Usually used within the set of cerifying organizations. 
      /// </summary>
      [
         JsonProperty(PropertyName = "_id")
      ]
      SdcOrganization__Ref OrganizationRef { get; set; }
   }
}
