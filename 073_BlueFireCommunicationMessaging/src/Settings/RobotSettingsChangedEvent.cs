/*
 * Robot velocity settings event; its only constructor copies the linear and joint velocities from
 * an IRobotSettings, so no instance can be built from defaults.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class RobotSettingsChangedEvent : SettingsChangedEvent, IRobotSettings
    {
        public RobotSettingsChangedEvent(IRobotSettings settings)
        {
            LinearMotionVelocity = settings.LinearMotionVelocity;
            JointMotionVelocity = settings.JointMotionVelocity;
        }

        public double LinearMotionVelocity { get; set; }
        public double JointMotionVelocity { get; set; }
    }
}
