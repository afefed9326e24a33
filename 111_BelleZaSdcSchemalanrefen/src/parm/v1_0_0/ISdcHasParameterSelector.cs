/*
 * Selects parameters through four string lists: ids and tags to activate, and ids and tags to
 * deactivate. None of the lists has a setter, so callers change the lists they get back. Any list
 * that is null is left out of the JSON.
 */
using Newtonsoft.Json;
using BelleZa.SdcSchema.lanrefen.generated;
using System;
using System.Collections.Generic;

namespace BelleZa.SdcSchema.lanrefen.parm.v1_0_0
{
  [JsonObject]
  public interface ISdcHasParameterSelector : ISdcSerializable, ICloneable
  {
    [JsonProperty("activateIds", NullValueHandling=NullValueHandling.Ignore)]
    List<string> ActivateIds { get; }

    [JsonProperty("deactivateIds", NullValueHandling=NullValueHandling.Ignore)]
    List<string> DeactivateIds { get; }

    [JsonProperty("activateTags", NullValueHandling=NullValueHandling.Ignore)]
    List<string> ActivateTags { get; }

    [JsonProperty("deactivateTags", NullValueHandling=NullValueHandling.Ignore)]
    List<string> DeactivateTags { get; }
  }
}
