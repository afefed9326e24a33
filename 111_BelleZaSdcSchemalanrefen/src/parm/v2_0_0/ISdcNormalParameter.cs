/*
 * Combines the base parameter contract with the default/min/max contract and adds two required
 * data points under "mu" and "sigma"; Json.NET deserialization throws when either is missing or
 * null, and an implementer must supply the members of both inherited interfaces too.
 */
using System.Runtime.CompilerServices;
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Serialization;
using BelleZa.SdcSchema.lanrefen.generated;

namespace BelleZa.SdcSchema.lanrefen.parm.v2_0_0
{
   [JsonObject]
   public interface ISdcNormalParameter : BelleZa.SdcSchema.lanrefen.parm.v1_0_0.ISdcParameter, BelleZa.SdcSchema.lanrefen.parm.v1_0_0.ISdcHasDefaultMinMax
   {
      /// <summary>
      /// The mean of the parameter.
      /// </summary>
      [
         JsonProperty(PropertyName = "mu", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint Mu { get; set; }

      /// <summary>
      /// The standard deviation of the parameter.
      /// </summary>
      [
         JsonProperty(PropertyName = "sigma", Required = Required.Always)
      ]
      BelleZa.SdcSchema.lanrefen.rt.v1_0_0.ISdcDataPoint Sigma { get; set; }
   }
}
