/*
 * Answers a CAD request with the Item and its CAD model as a byte array.
 */
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    [System.Serializable]
   public class MetrologyResponseCadEvent : ServiceEvent
   {
      public Item Item { get; set; }
      public byte[] CadModel { get; set; }
      public MetrologyResponseCadEvent() {}
   }
}
