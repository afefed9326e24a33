using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Output of a process. The produced component reference is required. Its attributes are
   /// optional.
   /// </summary>
   [JsonObject]
   public interface ISdcProduces : ISdcSerializable
   {
      /// <summary>
      /// A reference to some other component that is being produced by this process.
      /// </summary>
      [
         JsonProperty(PropertyName = "componentRef", Required = Required.Always)
      ]
      SdcComponent__Ref ComponentRef { get; set; }

      /// <summary>
      /// A Dictionary of ISdcBusinessEntityAbstract classes comprising the attributes of the produced component.
      /// </summary>
      [
         JsonProperty(PropertyName = "attributes")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> Attributes { get; set; }
   }
}
