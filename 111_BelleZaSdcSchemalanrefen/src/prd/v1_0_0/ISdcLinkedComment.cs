using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Comment that also carries override attributes. The dictionary is optional.
   /// </summary>
   [JsonObject]
   public interface ISdcLinkedComment : ISdcComment
   {
      /// <summary>
      /// A Dictionary of ISdcBusinessEntityAbstract classes comprising the LinkedComment override attributes.
      /// </summary>
      [
         JsonProperty(PropertyName = "attributes")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }
   }
}
