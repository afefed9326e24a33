/*
 * Abstract base for safe-motion events; the shared Guid identifies the safe motion in each derived
 * event.
 */
using System;

namespace BlueFire.Communication.Messaging.Services.Planning.SafeMotion
{
    [Serializable]
    public abstract class SafeMotionEvent : ServiceEvent
    {
        protected SafeMotionEvent(Guid safeMotionId)
        {
            SafeMotionId = safeMotionId;
        }

        public Guid SafeMotionId { get; set; }
    }
}
