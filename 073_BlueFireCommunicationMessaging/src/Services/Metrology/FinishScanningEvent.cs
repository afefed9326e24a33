/*
 * Data-free event asking for scanning to finish.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
   public class FinishScanningEvent : ServiceEvent
   {
       public FinishScanningEvent() { }
   }
}
