/*
 * Data-free request for features.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class FeaturesRequestEvent : ServiceEvent
   {
      public FeaturesRequestEvent() {}
   }
}
