/*
 * Models a component built from component instances keyed by string under "instances"; it inherits
 * ports both through the component interface and directly, which still yields a single Ports
 * member.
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
   public interface ISdcAssembly : ISdcComponent, ISdcHasPorts
   {
      /// <summary>
      /// A Dictionary of SdcComponentInstances comprising the Assembly.
      /// </summary>
      [
         JsonProperty(PropertyName = "instances")
      ]
      Dictionary<string, ISdcComponentInstance> Instances { get; set; }
   }
}
