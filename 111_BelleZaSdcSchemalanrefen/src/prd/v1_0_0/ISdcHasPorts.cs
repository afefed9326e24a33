/*
 * Base contract for anything that exposes ports keyed by port name under "ports"; with no null
 * handling set, a null dictionary is written as JSON null.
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
   public interface ISdcHasPorts : ISdcSerializable
   {
      /// <summary>
      /// A dictionary of ISdcPorts keyed by PortName.
      /// </summary>
      [
         JsonProperty(PropertyName = "ports")
      ]
      Dictionary<string, ISdcPort> Ports { get; set; }
   }
}
