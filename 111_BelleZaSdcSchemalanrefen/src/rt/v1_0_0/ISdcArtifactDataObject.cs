/*
 * A data object wrapping one artifact under the required key "artifact", so an artifact can sit
 * wherever a data object is accepted, such as a component instance's parameter assignments.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.rt.v1_0_0
{
   [JsonObject]
   public interface ISdcArtifactDataObject : ISdcDataObject
   {
      /// <summary>
      /// Artifact
      /// </summary>
      [
         JsonProperty(PropertyName = "artifact", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.art.v1_0_0.ISdcArtifact Artifact { get; set; }
   }
}
