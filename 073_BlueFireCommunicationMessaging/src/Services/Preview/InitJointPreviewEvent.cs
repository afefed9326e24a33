/*
 * Sets up the preview of one joint: its key, whether it is external, its minimum and maximum
 * limits, the owning machine and an optional linked machine.
 */
using Newtonsoft.Json;
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Preview
{
    [Serializable]
    public class InitJointPreviewEvent : ServiceEvent
    {
        [JsonProperty]
        public bool IsExternal { get; }

        [JsonProperty]
        public BfKey JointId { get; }

        [JsonProperty]
        public BfKey MachineId { get; }

        [JsonProperty]
        public BfKey LinkedMachineId { get; }

        [JsonProperty]
        public double MinLimit { get; }

        [JsonProperty]
        public double MaxLimit { get; }

        /// <summary>
        /// HoldPosition and UseLinked are not constructor parameters. They stay false unless set
        /// afterwards, and because they have setters they can still be filled during
        /// deserialization.
        /// </summary>
        public bool HoldPosition { get; set; }

        public bool UseLinked { get; set; }

        [JsonConstructor]
        public InitJointPreviewEvent(BfKey jointId, bool isExternal, double minLimit, double maxLimit, BfKey machineId, BfKey linkedMachineId = null)
        {
            IsExternal = isExternal;
            JointId = jointId;
            MachineId = machineId;
            // Null when no linked machine is passed.
            LinkedMachineId = linkedMachineId;
            MinLimit = minLimit;
            MaxLimit = maxLimit;
        }
    }
}
