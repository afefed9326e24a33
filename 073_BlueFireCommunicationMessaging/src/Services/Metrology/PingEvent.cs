/*
 * Data-free ping message; its empty constructor is the one used for JSON.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class PingEvent : ServiceEvent
   {
       [JsonConstructor]
      public PingEvent()
      {
      }
   }
}
