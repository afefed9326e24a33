/*
 * Asks for a program to start; ExecutionId, set after construction, names this run.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Metrology
{
    public class StartProgramRequest : ServiceEvent
    {
        public Guid ExecutionId { get; set; }

        public StartProgramRequest() { }
    }
}
