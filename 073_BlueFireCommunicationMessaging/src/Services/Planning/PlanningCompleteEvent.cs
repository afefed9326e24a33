/*
 * Signals that planning finished by wrapping the planning event that was handled, held in a
 * readonly field.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class PlanningCompleteEvent : ServiceEvent, IPlanningEvent
    {
        public readonly IPlanningEvent PlanningEvent;

        public PlanningCompleteEvent(IPlanningEvent planningEvent)
        {
            PlanningEvent = planningEvent;
        }
    }
}
