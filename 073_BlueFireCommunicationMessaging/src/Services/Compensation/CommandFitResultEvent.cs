/*
 * Carries a fit result and the key of the command it belongs to, both set after construction.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.ServiceBase.Events;
using BlueFire.Core.Data.Measurements.Data;

namespace BlueFire.Communication.Messaging.Services.Compensation
{
    public class CommandFitResultEvent : ServiceEvent
    {
        public BfKey CommandId { get; set; }
        public FitResult FitResult { get; set; }
    }
}
