/*
 * Programming settings event with motion type flags and a poses dialog flag. Joint motion defaults
 * to on, while linear motion and the dialog default to off, and the copying constructor takes all
 * three from an IProgrammingSettings.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class ProgrammingSettingsChangedEvent : SettingsChangedEvent, IProgrammingSettings
    {
        public bool UseLinearMotion { get; set; }
        public bool UseJointMotion { get; set; } = true;

        public bool ShowPosesDialog { get; set; }

        public ProgrammingSettingsChangedEvent()
        {
        }

        public ProgrammingSettingsChangedEvent(IProgrammingSettings settings)
        {
            UseLinearMotion = settings.UseLinearMotion;
            UseJointMotion = settings.UseJointMotion;
            ShowPosesDialog = settings.ShowPosesDialog;
        }
    }
}
