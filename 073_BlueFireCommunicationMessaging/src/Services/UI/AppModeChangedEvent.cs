/*
 * Carries the application mode being switched to; it has no Serializable attribute.
 */
namespace BlueFire.Communication.Messaging.Services.UI
{
    public class AppModeChangedEvent : ServiceEvent
    {
        public IApplicationMode ApplicationMode { get; set; }
    }
}
