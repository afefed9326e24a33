/*
 * Carries a clean-up signal with no data; both Accept overloads pass this typed as CleanUpEvent,
 * so overload resolution picks the visitor's most specific matching Visit.
 */
using BlueFire.Communication.Interfaces;

namespace BlueFire.Communication.Messaging.Services
{
    [System.Serializable]
    public class CleanUpEvent : ServiceEvent
    {
        public override void Accept( IServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }

        public override void Accept( IWatchdogServiceEventVisitor visitor )
        {
            visitor.Visit( this );
        }
    }
}
