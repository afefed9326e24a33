using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// One modification record. The agent, timestamp and comments are all required, so an entry with
   /// any of them missing fails to deserialize.
   /// </summary>
   [JsonObject]
   public interface ISdcModificationInformation : ISdcSerializable
   {
      /// <summary>
      /// Identifier of the modification agent.
      /// </summary>
      [
         JsonProperty(PropertyName = "by", Required = Required.Always)
      ]
      ISdcPerson By { get; set; }

      /// <summary>
      /// Timestamp associated wth the modification.
      /// </summary>
      [
         JsonProperty(PropertyName = "timestamp", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Timestamp { get; set; }

      /// <summary>
      /// A string that explains the change.
      /// </summary>
      [
         JsonProperty(PropertyName = "comments", Required = Required.Always)
      ]
      string Comments { get; set; }
   }
}
