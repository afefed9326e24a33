using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Base for derivation records. The override attributes dictionary is optional and may be null.
   /// </summary>
   [JsonObject]
   public interface ISdcDerivedFromAbstract : ISdcSerializable
   {
      /// <summary>
      /// A Dictionary of ISdcBusinessEntityAbstract classes comprising the DerivedFrom override attributes.
      /// </summary>
      [
         JsonProperty(PropertyName = "attributes")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }
   }
}
