/*
 * Planning event with no payload that only signals that a benchmark finished; its type is the
 * whole message.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class BenchmarkCompleteEvent : ServiceEvent, IPlanningEvent
    {
        public BenchmarkCompleteEvent()
        {
        }
    }
}
