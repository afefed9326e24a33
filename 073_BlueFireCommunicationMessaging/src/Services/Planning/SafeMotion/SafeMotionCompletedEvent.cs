/*
 * Reports the end of a safe motion, identified by its id.
 */
using System;
using LanreFen.BlueFire.Core.Framework;
using LanreFen.BlueFire.Core.StatusObjects.ErrorObjects;

namespace BlueFire.Communication.Messaging.Services.Planning.SafeMotion
{
    [Serializable]
    public class SafeMotionCompletedEvent : SafeMotionEvent
    {
        public SafeMotionCompletedEvent(Guid safeMotionId, Error error = null) :
            base(safeMotionId)
        {
            // A null error means success. Success is assigned either true or the error, which
            // relies on conversions from bool and from Error into Success.
            if (error == null)
            {
                Success = true;
            }
            else
            {
                Success = error;
            }
        }

        public Success Success { get; set; }
    }
}
