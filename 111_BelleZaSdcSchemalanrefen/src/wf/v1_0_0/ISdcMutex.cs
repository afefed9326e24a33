using BelleZa.SdcSchema.lanrefen.generated;
using System.Collections.Generic;
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.v1_0_0; 

namespace BelleZa.SdcSchema.lanrefen.wf.v1_0_0
{
  /// <summary>
  /// An instance of this class represents the logical grouping of a set of
  /// executable instances belonging to a workflow that are logically grouped
  /// due to all imstances sharing a common prerequisite or preceding execution
  /// and/or all following a group of(N instances - 1) sibling results of a 
  /// common source workflow step.
  /// </summary>
  [JsonObject]
  public interface ISdcMutex : ISdcSerializable
  {
    /// <summary>
    /// Read-only, and omitted from the JSON when null, so an absent key and an empty list read
    /// differently.
    /// </summary>
    [JsonProperty("connections", NullValueHandling = NullValueHandling.Ignore)]
    List<string> Connections { get; }
  }
}
