/*
 * Reports that a features request finished, with its outcome held in a Success value marked for
 * JSON output.
 */
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class FeaturesRequestFinishedEvent : ServiceEvent
   {
       public FeaturesRequestFinishedEvent(Success success)
      {
          Success = success;
      }

       [JsonProperty]
       public Success Success { get; set; }
   }
}
