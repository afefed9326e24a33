/*
 * Data-free request marking a program as finished.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
   public class ProgramFinishedRequest : ServiceEvent
   {
       public ProgramFinishedRequest() { }
   }
}
