/*
 * Request-response event with a fresh ResponseId and no inputs; Selection holds item keys and is
 * null until assigned.
 */
using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;
using BlueFire.Communication.Messaging.Services.RequestResponse;

namespace BlueFire.Communication.Messaging.Services.Selection
{
  [System.Serializable]
  public class GroupSelectionRequestedEvent : RequestResponseEvent
  {
    public GroupSelectionRequestedEvent():base(System.Guid.NewGuid())
    {
    }

    public List<BfKey> Selection { get; set; }

  }
}
