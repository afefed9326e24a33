/*
 * The single-parent form of a derived-from record: a required component ref under "derivedFrom",
 * next to the override attributes inherited from the abstract base.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcDerivedFrom : ISdcDerivedFromAbstract
   {
      /// <summary>
      /// A reference to a parent model.
      /// </summary>
      [
         JsonProperty(PropertyName = "derivedFrom", Required = Required.Always)
      ]
      SdcComponent__Ref DerivedFrom { get; set; }
   }
}
