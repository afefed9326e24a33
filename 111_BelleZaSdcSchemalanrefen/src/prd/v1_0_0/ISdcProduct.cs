using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Top-level product holding manifests and representations. Both dictionaries are optional and
   /// may be null.
   /// </summary>
   [JsonObject]
   public interface ISdcProduct : ISdcSerializable
   {
      /// <summary>
      /// The dictionary of publications.
      /// </summary>
      [
         JsonProperty(PropertyName = "manifests")
      ]
      Dictionary<string, ISdcManifest> Manifests { get; set; }

      /// <summary>
      /// A list of lossless selfdescribing datastructures comprising Representations of the object's data.
      /// </summary>
      [
         JsonProperty(PropertyName = "reps")
      ]
      Dictionary<string, BelleZa.SdcSchema.lanrefen.tst.rep.v1_0_0.ISdcRepresentation> Reps { get; set; }
   }
}
