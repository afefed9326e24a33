/*
 * Ends the preview of one machine, identified by key. The key is get-only and is set through the
 * JSON constructor.
 */
using Newtonsoft.Json;
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Preview
{
    [Serializable]
    public class FinishMachinePreviewEvent : ServiceEvent
    {
        [JsonProperty]
        public BfKey MachineId { get; }

        [JsonConstructor]
        public FinishMachinePreviewEvent(BfKey machineId)
        {
            MachineId = machineId;

        }

    }
}
