/*
 * Ends the current drag and carries no data; the empty constructor serves deserialization.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Dragging
{
    using Newtonsoft.Json;

    [System.Serializable]
   public class TerminateDragEvent : ServiceEvent
   {
      [JsonConstructor]
      public TerminateDragEvent()
      {
        
      }
   }
}
