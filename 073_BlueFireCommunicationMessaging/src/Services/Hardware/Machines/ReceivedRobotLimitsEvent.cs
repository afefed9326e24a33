/*
 * Reports the joint limits received for a machine, as a lower and an upper JointSet.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Hardware.Machines
{
    [System.Serializable]
    public class ReceivedRobotLimitsEvent: ServiceEvent
    {
        /// <summary>
        /// The parameter names match the properties for JSON binding; the two sets are not checked
        /// against each other here.
        /// </summary>
        [JsonConstructor]
        public ReceivedRobotLimitsEvent(JointSet minLimits, JointSet maxLimits, BfKey machineId)
        {
            MinLimits = minLimits;
            MaxLimits = maxLimits;
            MachineId = machineId;
        }

        public JointSet MinLimits { get; set; }
        public JointSet MaxLimits { get; set; }
        public BfKey MachineId { get; set; }
    }
}
