/*
 * Requests the CAD for the Item, which is set after construction and is its only data.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class MetrologyRequestCadEvent : ServiceEvent
   {
      public Item Item { get; set; }
      public MetrologyRequestCadEvent() {}
   }
}
