/*
 * Asks for a metrology save to the file named Filename, which binds by name for JSON construction.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class MetrologyRequestSaveEvent : ServiceEvent
   {
       [JsonConstructor]
       public MetrologyRequestSaveEvent(string filename)
      {
         Filename = filename;
      }

      public string Filename { get; set;}
   }
}
