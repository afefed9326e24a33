using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
   /// <summary>
   /// Data object that aliases another by reference. The reference is required.
   /// </summary>
   [JsonObject]
   public interface ISdcDataObjectReference : ISdcDataObjectAbstract
   {
      /// <summary>
      /// A reference to self-describing objects that are considered to be the same object.
      /// </summary>
      [
         JsonProperty(PropertyName = "reference", Required = Required.Always)
      ]
      SdcDataObjectAbstract__Ref Reference { get; set; }
   }
}
