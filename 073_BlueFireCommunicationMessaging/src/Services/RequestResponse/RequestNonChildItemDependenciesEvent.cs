/*
 * Request-response event listing item keys to check for dependencies, with ItemWithDependenciesIds
 * starting as an empty list and HasDependencies as false.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class RequestNonChildItemDependenciesEvent : RequestResponseEvent
  {
    /// <summary>
    /// Wraps the single key in a one-element list, so ItemIds is a list with either constructor.
    /// </summary>
    public RequestNonChildItemDependenciesEvent(BfKey itemId) : base(Guid.NewGuid())
    {
      ItemIds = new List<BfKey> { itemId };
    }

    [JsonConstructor]
    public RequestNonChildItemDependenciesEvent(List<BfKey> itemIds) : base(Guid.NewGuid())
    {
      ItemIds = itemIds;
    }

    public List<BfKey> ItemIds { get; set; }

    public List<BfKey> ItemWithDependenciesIds { get; set; } = new List<BfKey>();

    public bool HasDependencies { get; set; }
  }
}
