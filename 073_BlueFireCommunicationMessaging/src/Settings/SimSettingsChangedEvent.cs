/*
 * Simulation settings event with no members of its own; the constructor taking ISimSettings copies
 * nothing from it.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class SimSettingsChangedEvent : SettingsChangedEvent , ISimSettings
    {
        public SimSettingsChangedEvent()
        {
        }

        public SimSettingsChangedEvent(ISimSettings settings)
        {
        }
    }
}
