/*
 * Common base for execution events; it adds no data and is not abstract.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [Serializable]
    public class ExecutionEvent : ServiceEvent
    {
        public ExecutionEvent()
        {
        }
    }
}
