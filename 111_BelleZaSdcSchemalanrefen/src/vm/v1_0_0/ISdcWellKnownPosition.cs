/*
 * A business entity that stores joint values keyed by joint name, for example {"j1": 0.5}. The map
 * is optional and may be absent or null.
 */
using BelleZa.SdcSchema.lanrefen.generated;
using BelleZa.SdcSchema.lanrefen.prd.v1_0_0;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0;

namespace BelleZa.SdcSchema.lanrefen.vm.v1_0_0
{
  [JsonObject]
  public interface ISdcWellKnownPosition : ISdcBusinessEntity
  {
    [JsonProperty("jointPositionsByName")]
    Dictionary<string, double> JointPositionsByName { get; set; }
  }
}
