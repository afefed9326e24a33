/*
 * Serializable IToolSettings implementation with no members, used as the base of TrackerSettings.
 */
using System;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Core.Data.Sensors.Settings
{
    [Serializable] public class ToolSettings : IToolSettings
    {
    }
}
