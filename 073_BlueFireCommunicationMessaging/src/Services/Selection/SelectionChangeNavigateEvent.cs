/*
 * Service event carrying an item key and its full path for navigating the selection.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Selection
{
  public class SelectionChangeNavigateEvent : ServiceEvent
  {

    public SelectionChangeNavigateEvent()
    { }

    public BfKey ItemId { get; set; }

    public string FullItemPath { get; set; }

  }

}
