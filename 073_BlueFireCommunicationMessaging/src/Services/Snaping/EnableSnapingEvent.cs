/*
 * Switches snapping on or off through its single flag.
 */
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Snaping
{
    [System.Serializable]
    public class EnableSnapingEvent : ServiceEvent
    {
        [JsonConstructor]
        public EnableSnapingEvent(bool enable)
        {
           Enable = enable;
        }

        public bool Enable { get; set; }
    }
}
