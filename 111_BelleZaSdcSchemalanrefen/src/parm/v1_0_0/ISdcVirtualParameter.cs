using System.Collections.Generic;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   /// <summary>
   /// Parameter that picks one of several alternative parameters. Only "activeAlternative" is
   /// required. The "alternatives" dictionary may be absent or null, so nothing here checks that
   /// the active key exists in it.
   /// </summary>
   [JsonObject]
   public interface ISdcVirtualParameter : ISdcParameter
   {
      /// <summary>
      /// A dictionary of ISdcParameter instances keyed by a string that identifies the alternative. The active alternative is identified by the activeAlternative property.
      /// </summary>
      [
         JsonProperty(PropertyName = "alternatives")
      ]
      Dictionary<string, ISdcParameter> Alternatives { get; set; }

      /// <summary>
      /// A string that identifies the active Parameter alternative and must correspond to an existing key in the alternatives dictionary.
      /// </summary>
      [
         JsonProperty(PropertyName = "activeAlternative", Required = Required.Always)
      ]
      string ActiveAlternative { get; set; }

      /// <summary>
      /// A dictionary of string properties.
      /// </summary>
      [
         JsonProperty(PropertyName = "properties")
      ]
      Dictionary<string, string> Properties { get; set; }
   }
}
