/*
 * Common base for the settings events: a ServiceEvent that implements IBaseSettings and adds no
 * members of its own.
 */
using System;
using BlueFire.Communication.Messaging.Services;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Settings
{
    [Serializable]
    public class SettingsChangedEvent : ServiceEvent, IBaseSettings
    {
        public SettingsChangedEvent()
        {
        }
    }
}
