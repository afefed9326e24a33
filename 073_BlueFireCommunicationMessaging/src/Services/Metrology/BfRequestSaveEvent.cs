/*
 * Asks for a save to Filename; the parameter name matches the property for JSON construction.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class BfRequestSaveEvent : ServiceEvent
   {
       [JsonConstructor]
      public BfRequestSaveEvent(string filename ) 
      {
         Filename = filename;
      }

      public string Filename { get; set;}
   }
}
