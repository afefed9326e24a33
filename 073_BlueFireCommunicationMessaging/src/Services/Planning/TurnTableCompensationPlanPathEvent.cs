/*
 * Planning event naming only a machine and a sensor for turntable compensation planning; both are
 * stored as given without checks.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class TurnTableCompensationPlanPathEvent : ServiceEvent, IPlanningEvent
    {
        public TurnTableCompensationPlanPathEvent(BfKey machine, BfKey sensor)
        {
            Machine = machine;
            Sensor = sensor;
        }

        public BfKey Machine { get; set; }

        public BfKey Sensor { get; set; }
    }
}
