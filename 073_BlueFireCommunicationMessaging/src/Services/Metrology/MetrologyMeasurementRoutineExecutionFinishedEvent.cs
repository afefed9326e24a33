/*
 * Reports the outcome of a finished measurement routine run as a Success value; the
 * JsonConstructor parameter matches the property, so the value is rebuilt from JSON.
 */
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class MetrologyMeasurementRoutineExecutionFinishedEvent : ServiceEvent
   {
       [JsonConstructor]
       public MetrologyMeasurementRoutineExecutionFinishedEvent(Success success)
      {
          Success = success;
      }

      [JsonProperty]
      public Success Success { get; set; }
   }
}
