/*
 * Service event pairing a list of old face keys with a list of new ones; both lists are stored as
 * passed in, not copied.
 */
using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.Sensors
{
  public class AlrinorTScanUpdateFacesEvent : ServiceEvent
  {
    public AlrinorTScanUpdateFacesEvent(List<BfKey> oldKeys, List<BfKey> newKeys)
    {
      OldKeys = oldKeys;
      NewKeys = newKeys;
    }

    public List<BfKey> OldKeys { get; set; }

    public List<BfKey> NewKeys { get; set; }
  }
}
