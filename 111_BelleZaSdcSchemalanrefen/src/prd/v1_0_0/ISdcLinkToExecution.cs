/*
 * A link whose target is a process execution, stored as a process-instance ref under the required
 * key "execution"; other link members come from the inherited link contract.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcLinkToExecution : ISdcLinkTo
   {
      /// <summary>
      /// A link to a Process Execution.
      /// </summary>
      [
         JsonProperty(PropertyName = "execution", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.wf.v1_0_0.SdcProcessInstance__Ref Execution { get; set; }
   }
}
