/*
 * Service event with no data, signalling that a selection was cancelled.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Selection
{
  public class SelectionCancelledEvent : ServiceEvent
  {
    public SelectionCancelledEvent()
    {
    }
  }
}
