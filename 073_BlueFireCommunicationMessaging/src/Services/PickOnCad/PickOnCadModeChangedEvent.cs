/*
 * Announces a new pick mode, which is set through the JSON constructor; SensorId is not a
 * constructor parameter and is filled only through its setter.
 */
using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Data;
using System;

namespace BlueFire.Communication.Messaging.Services.PickOnCad
{
    [Serializable]
    public class PickOnCadModeChangedEvent : ServiceEvent
    {
        [JsonConstructor]
        public PickOnCadModeChangedEvent(PickOnCadMode mode)
        {
            Mode = mode;
        }

        public PickOnCadMode Mode { get; set; }

        public BfKey SensorId { get; set; }
    }
}
