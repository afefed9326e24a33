/*
 * Sets up a tool preview on a machine with an optional linked machine. LinkedMachineId defaults to
 * null, and UseLinked stays false unless set after construction.
 */
using Newtonsoft.Json;
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Preview
{
    [Serializable]
    public class InitToolPreviewEvent : ServiceEvent
    {
        [JsonProperty]
        public BfKey MachineId { get; }

        [JsonProperty]
        public BfKey LinkedMachineId { get; }

        public bool UseLinked { get; set; }

        [JsonConstructor]
        public InitToolPreviewEvent(BfKey machineId, BfKey linkedMachineId = null)
        {
            MachineId = machineId;
            LinkedMachineId = linkedMachineId;
        }
    }
}
