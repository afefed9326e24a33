using System;
using BlueFire.Communication.Messaging.Services.Business;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// Has no Serializable attribute, unlike most events in this set.
    /// </summary>
    public class LinkManipulationErrorEvent : ServiceEvent
    {
        /// <summary>
        /// Records which link action failed and for which item.
        /// </summary>
        public LinkManipulationErrorEvent( LinkManipulations action, BfKey itemId )
        {
            Action = action;
            ItemId = itemId;
        }

        /// <summary>
        /// The item this action was meant for.
        /// </summary>
        public BfKey ItemId { get; set; }

        /// <summary>
        /// The action that was requested to be performed.
        /// </summary>
        public LinkManipulations Action { get; set; }
    }
}
