/*
 * Asks for the mode this type is named for to open, attached to the object with the given key.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.GoPro
{
    [System.Serializable]
   public class OpenGoProModeEvent : ServiceEvent
   {
       [JsonConstructor]
       public OpenGoProModeEvent(BfKey objectToAttachTo)
       {
           ObjectToAttachTo = objectToAttachTo;
       }

       /// <summary>
       /// Get-only, so JSON reading sets it through the JsonConstructor.
       /// </summary>
       [JsonProperty]
       public BfKey ObjectToAttachTo { get; }
   }
}
