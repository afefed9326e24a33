/*
 * Data-free execution event asking to advance by one step.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [System.Serializable]
    public class NextStepEvent : ExecutionEvent
    {
        public NextStepEvent()
        {
        }
    }
}
