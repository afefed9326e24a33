/*
 * Data-free request to unload metrology.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class MetrologyUnloadEvent : ServiceEvent
   {
       [JsonConstructor]
       public MetrologyUnloadEvent()
      {
      }

       /// <summary>
       /// Prints only a tag and the type name, giving [SERVICEEVENT]: followed by a tab and
       /// "MetrologyUnloadEvent" in quotes.
       /// </summary>
       public override string ToString()
       {
           return "[SERVICEEVENT]:\t\"" + GetType().Name + "\"";
       }
   }
}
