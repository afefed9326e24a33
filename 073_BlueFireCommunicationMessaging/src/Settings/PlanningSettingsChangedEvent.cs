/*
 * Planning settings event carrying one flag, EnableAutomaticProgramAdjustment, which starts false
 * and has no copying constructor.
 */
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class PlanningSettingsChangedEvent : SettingsChangedEvent
    {
        [JsonConstructor]
        public PlanningSettingsChangedEvent()
        {
        }

        public bool EnableAutomaticProgramAdjustment { get; set; }
    }
}
