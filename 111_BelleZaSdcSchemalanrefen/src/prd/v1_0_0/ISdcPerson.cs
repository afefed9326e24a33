using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.prd.v1_0_0
{
   /// <summary>
   /// Person record. Both "user" and the embedded organization are required, and the organization
   /// is embedded whole rather than referenced.
   /// </summary>
   [JsonObject]
   public interface ISdcPerson : ISdcSerializable
   {
      /// <summary>
      /// The user ID of the person.
      /// </summary>
      [
         JsonProperty(PropertyName = "user", Required = Required.Always)
      ]
      string User { get; set; }

      /// <summary>
      /// The organization with which the person is affiliated.
      /// </summary>
      [
         JsonProperty(PropertyName = "organization", Required = Required.Always)
      ]
      ISdcOrganization Organization { get; set; }
   }
}
