/*
 * Request-response event asking for the joints of the component with the given key; Joints stays
 * null until it is set.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.RequestResponse
{
  [Serializable]
  public class RequestKinematicJointsEvent : RequestResponseEvent
  {
    [JsonConstructor]
    public RequestKinematicJointsEvent(BfKey componentId) : base(Guid.NewGuid())
    {
      ComponentId = componentId;
    }

    public BfKey ComponentId { get; set; }

    public List<BfKey> Joints { get; set; }
  }
}
