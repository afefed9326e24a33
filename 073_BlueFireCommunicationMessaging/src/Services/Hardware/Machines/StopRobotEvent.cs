/*
 * Asks the machine with the given key to stop; unlike the emergency stop event, it has a
 * JsonConstructor.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Hardware.Machines
{
    [System.Serializable]
    public class StopRobotEvent: ServiceEvent
    {
        [JsonConstructor]
        public StopRobotEvent(BfKey machineId)
        {
            MachineId = machineId;
        }

        public BfKey MachineId { get; set; }
    }
}
