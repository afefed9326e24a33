using System.Collections.Generic;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Connector is a component that ties ports together. "portReferences" maps names to port refs
   /// and may be null.
   /// </summary>
   [JsonObject]
   public interface ISdcConnector : ISdcComponent, ISdcHasPorts
   {
      /// <summary>
      /// A dictionary of ISdcPortInstances keyed by PortInstanceName that comprise a connection between Component instances.
      /// </summary>
      [
         JsonProperty(PropertyName = "portReferences")
      ]
      Dictionary<string, SdcPort__Ref> PortReferences { get; set; }
   }
}
