using System;
using BlueFire.Communication.Messaging.Data;
using BlueFire.Core.Data;

namespace LanreFen.A2M.API.Messages
{
    /// <summary>
    /// Tells the automation system that the metrology application created an item (a project or
    /// one of its objects); it carries the item in the automation data model.
    /// </summary>
    [Serializable]
    public class MetrologyCreatedEvent : ItemCreatedEvent
    {
        public MetrologyCreatedEvent(Item item) : base(item)
        {
        }
    }
}
