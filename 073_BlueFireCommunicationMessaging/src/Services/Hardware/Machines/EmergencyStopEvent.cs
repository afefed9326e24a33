/*
 * Requests an emergency stop of the machine with the given key; the key is its only data.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Hardware.Machines
{
    [System.Serializable]
    public class EmergencyStopEvent: ServiceEvent
    {
        public EmergencyStopEvent(BfKey machineId)
        {
            MachineId = machineId;
        }

        public BfKey MachineId { get; set; }
    }
}
