/*
 * A business entity that holds executables keyed by string under "job"; the dictionary has no
 * required flag, so JSON may omit it, and a null one is serialized as null.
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
   public interface ISdcServiceStatusAttribte : ISdcBusinessEntity
   {
      /// <summary>
      /// A dictionary of Executable.
      /// </summary>
      [
         JsonProperty(PropertyName = "job")
      ]
      Dictionary<string, BelleZa.SdcSchema.lanrefen.wf.v1_0_0.ISdcExecutable> Job { get; set; }
   }
}
