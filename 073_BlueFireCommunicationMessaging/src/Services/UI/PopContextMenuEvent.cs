/*
 * Carries the key of the item a context menu is opened for.
 */
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.UI
{
    [System.Serializable]
    public class PopContextMenuEvent : ServiceEvent
    {
        public BfKey Context { get; set; }
    }
}
