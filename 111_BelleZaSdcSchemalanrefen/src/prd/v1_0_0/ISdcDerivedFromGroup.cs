/*
 * The multi-parent form of a derived-from record; its list holds further derived-from records, so
 * single and grouped forms can nest, and a null list is left out of the JSON.
 */
using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcDerivedFromGroup : ISdcDerivedFromAbstract
   {
      /// <summary>
      /// List of SdcDerivedFrom
      /// </summary>
      [
         JsonProperty(PropertyName = "derivedFrom", NullValueHandling = NullValueHandling.Ignore)
      ]
      List<ISdcDerivedFromAbstract> DerivedFrom { get; }
   }
}
