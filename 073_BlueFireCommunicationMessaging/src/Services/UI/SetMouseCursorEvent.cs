/*
 * Carries the cursor type to switch the mouse cursor to.
 */
using BlueFire.Communication.Messaging.Data;
using LanreFen.BlueFire.Core;

namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class SetMouseCursorEvent : ServiceEvent
    {
        public CursorTypes CursorTypes { get; set; }
    }
}
