/*
 * Declares a constraint whose valid values are held in one data frame under the required JSON key
 * "validValues"; a missing or null value makes Json.NET deserialization throw.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
   [JsonObject]
   public interface ISdcValidValuesConstraint : ISdcConstraint
   {
      /// <summary>
      /// The set of valid values.
      /// </summary>
      [
         JsonProperty(PropertyName = "validValues", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataFrame ValidValues { get; set; }
   }
}
