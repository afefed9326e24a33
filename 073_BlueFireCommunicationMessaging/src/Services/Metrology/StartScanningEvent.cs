/*
 * Data-free event asking for scanning to start.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    public class StartScanningEvent : ServiceEvent
    {
        public StartScanningEvent() { }
    }
}
