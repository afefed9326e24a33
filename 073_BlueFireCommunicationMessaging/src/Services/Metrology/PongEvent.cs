/*
 * Ping reply with a process id and a flag saying whether the external metrology component can run.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class PongEvent : ServiceEvent
   {
       [JsonConstructor]
       public PongEvent()
      {
      }

      /// <summary>
      /// Both values are set after construction and stay false and 0 until then.
      /// </summary>
      public bool CanRunMetrologyExternalComponent { get; set; }

      public int ProcessId { get; set; }
   }
}
