/*
 * Signals that compensation results should be reset; it carries no data.
 */
using System;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Compensation
{
    [Serializable]
    public class CompensationResultResetEvent : ServiceEvent
    {
        public CompensationResultResetEvent()
        {

        }
    }
}
