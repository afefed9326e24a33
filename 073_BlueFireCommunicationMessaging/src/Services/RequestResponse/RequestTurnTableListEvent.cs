/*
 * Request-response event with no inputs that asks for the list of turn tables; TurnTableList
 * starts as an empty list, not null.
 */
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class RequestTurnTableListEvent : RequestResponseEvent
  {
    [JsonConstructor]
    public RequestTurnTableListEvent()
      : base(Guid.NewGuid())
    {
    }

    public IEnumerable<PartHolderId> TurnTableList { get; set; } = new List<PartHolderId>();
  }
}
