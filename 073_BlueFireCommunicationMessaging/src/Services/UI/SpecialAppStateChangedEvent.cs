/*
 * Wraps a SpecialAppState describing a special mode change.
 */
using BlueFire.Communication.Messaging.Services.UI;

namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class SpecialAppStateChangedEvent : ServiceEvent
    {
        public SpecialAppStateChangedEvent(SpecialAppState state)
        {
            SpecialAppState = state;
            
        }

        /// <summary>
        /// Get-only; the state object given to the constructor is kept, not copied.
        /// </summary>
        public SpecialAppState SpecialAppState { get; }
    }
}
