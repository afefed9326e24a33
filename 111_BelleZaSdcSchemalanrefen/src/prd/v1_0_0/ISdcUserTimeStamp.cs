/*
 * Pairs a user ID with a timestamp; comments keep a list of these under "read". Both members are
 * required, so Json.NET deserialization throws when "user" or "timestamp" is absent or null.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   [JsonObject]
   public interface ISdcUserTimeStamp : ISdcSerializable
   {
      /// <summary>
      /// UserID for the SdcComment.
      /// </summary>
      [
         JsonProperty(PropertyName = "user", Required = Required.Always)
      ]
      string User { get; set; }

      /// <summary>
      /// TimeStamp for the SdcComment.
      /// </summary>
      [
         JsonProperty(PropertyName = "timestamp", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.v1_0_0.ISdcDateTime Timestamp { get; set; }
   }
}
