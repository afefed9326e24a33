/*
 * Wraps a ListChangedEvent from the messaging data namespace so that it can travel as a service
 * event.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Communication.Messaging.Data;

namespace BlueFire.Communication.Messaging.Services.Model
{
    public class VmListChangedEvent : ServiceEvent
    {
        public ListChangedEvent DataEvent { get; set; }

        public VmListChangedEvent(ListChangedEvent dataEvent)
        {
            DataEvent = dataEvent;
        }
    }
}
