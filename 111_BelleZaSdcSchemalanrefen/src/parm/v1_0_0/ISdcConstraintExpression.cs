/*
 * Adds a required expression string to a constraint, alongside the parameter reference it
 * inherits.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcConstraintExpression : ISdcConstraint, ISdcBusinessEntityAbstract
  {
    [JsonProperty("expression", Required = Required.Always)]
    string Expression { get; set; }
  }
}
