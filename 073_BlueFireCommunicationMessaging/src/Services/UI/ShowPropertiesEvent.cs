using BlueFire.Communication.Messaging.Data;
using LanreFen.BlueFire.Core.Data;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// Items is null unless the sender sets it.
    /// </summary>
    public class ShowPropertiesEvent : ServiceEvent
    {
        /// <summary>
        /// The items that have their properties should be shown
        /// </summary>
        public List<BfKey> Items { get; set; }

    }
}
