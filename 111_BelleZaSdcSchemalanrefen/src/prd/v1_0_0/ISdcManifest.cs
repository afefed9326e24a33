using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Publication contents split by kind into parts, assemblies, connectors and other entities.
   /// Every dictionary is optional and may deserialize as null, so readers should handle missing
   /// sections.
   /// </summary>
   [JsonObject]
   public interface ISdcManifest : ISdcBusinessEntity
   {
      /// <summary>
      /// The list of SdcParts comprising the Publication.
      /// </summary>
      [
         JsonProperty(PropertyName = "parts")
      ]
      Dictionary<string, ISdcPart> Parts { get; set; }

      /// <summary>
      /// The list of SdcAssemblies comprising the Publication.
      /// </summary>
      [
         JsonProperty(PropertyName = "assemblies")
      ]
      Dictionary<string, ISdcAssembly> Assemblies { get; set; }

      /// <summary>
      /// The list of SdcConnectors comprising the Publication.
      /// </summary>
      [
         JsonProperty(PropertyName = "connectors")
      ]
      Dictionary<string, ISdcConnector> Connectors { get; set; }

      /// <summary>
      /// Catch-all dictionary for entities that are not parts, assemblies or connectors. It is
      /// optional.
      /// </summary>
      [
         JsonProperty(PropertyName = "businessEntities")
      ]
      Dictionary<string, ISdcBusinessEntityAbstract> BusinessEntities { get; set; }
   }
}
