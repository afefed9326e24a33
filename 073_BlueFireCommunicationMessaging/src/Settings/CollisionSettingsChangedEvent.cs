/*
 * Collision settings event whose detection flag defaults to on and is otherwise copied from an
 * ICollisionSettings.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class CollisionSettingsChangedEvent : SettingsChangedEvent, ICollisionSettings
    {
        public bool EnableCollisionDetection { get; set; } = true;

        public CollisionSettingsChangedEvent()
        {
        }

        public CollisionSettingsChangedEvent(ICollisionSettings settings)
        {
            EnableCollisionDetection = settings.EnableCollisionDetection;
        }
    }
}
