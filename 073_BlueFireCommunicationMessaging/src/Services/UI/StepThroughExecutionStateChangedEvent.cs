/*
 * Reports whether step-through execution is running.
 */
namespace BlueFire.Communication.Messaging.Services.UI
{
    public class StepThroughExecutionStateChangedEvent : ServiceEvent
    {
        public bool IsRunning { get; set; }
    }
}
