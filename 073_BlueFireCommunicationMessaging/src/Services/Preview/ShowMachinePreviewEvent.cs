/*
 * Shows a machine preview at a given joint set. Both values are get-only, so deserialization
 * depends on the JSON constructor's jointSet and machineId parameters.
 */
using Newtonsoft.Json;
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Services.Preview
{
    [Serializable]
    public class ShowMachinePreviewEvent : ServiceEvent
    {
        [JsonProperty]
        public JointSet JointSet { get; }

        [JsonProperty]
        public BfKey MachineId { get; }

        [JsonConstructor]
        public ShowMachinePreviewEvent(JointSet jointSet, BfKey machineId)
        {
            JointSet = jointSet;
            MachineId = machineId;
        }
    }
}
