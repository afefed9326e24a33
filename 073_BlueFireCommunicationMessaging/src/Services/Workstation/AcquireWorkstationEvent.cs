/*
 * Carries no data; its type alone asks to acquire the workstation.
 */
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Workstation
{
    [System.Serializable]
    public class AcquireWorkstationEvent : ServiceEvent
    {
        [JsonConstructor]
        public AcquireWorkstationEvent()
        {
        }
    }
}
