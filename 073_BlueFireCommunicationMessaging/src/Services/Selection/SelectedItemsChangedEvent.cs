/*
 * Service event carrying the keys of the selected items and a ShowIt flag.
 */
using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.Selection
{
  public class SelectedItemsChangedEvent : ServiceEvent
  {
    public List<BfKey> Items { get; set; }

    public bool ShowIt { get; set; }
  }
}
