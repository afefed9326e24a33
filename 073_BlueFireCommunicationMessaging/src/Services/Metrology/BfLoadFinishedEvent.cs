/*
 * Reports that a load has finished, with a StatusObject giving the outcome.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.StatusObjects;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class BfLoadFinishedEvent : ServiceEvent
   {
       public StatusObject Status { get; set; }

      /// <summary>
      /// Leaves Status null until it is set.
      /// </summary>
      public BfLoadFinishedEvent() { }

      public BfLoadFinishedEvent(StatusObject status)
      {
          Status = status;
      }
   }
}
