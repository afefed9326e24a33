/*
 * Asks for the execution named by ExecutionId to stop, with a free-text Reason; both are set after
 * construction.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    public class StopExecutionRequest : ServiceEvent
    {
        public Guid ExecutionId { get; set; }
        public string Reason { get; set; }

        public StopExecutionRequest() { }
    }
}
