/*
 * Execution event asking to cancel; it carries no data.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Execution
{
    [Serializable]
    public class CancelEvent : ExecutionEvent
    {
        public CancelEvent()
        {
        }
    }
}
