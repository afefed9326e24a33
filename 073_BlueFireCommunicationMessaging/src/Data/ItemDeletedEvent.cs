/*
 * Data event announcing a deleted item and carrying that item, so its runtime type name and Name
 * still appear in ToString.
 */
using BlueFire.Communication.Interfaces;
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Event sent when an item is deleted
    /// </summary>
    [Serializable]
    public class ItemDeletedEvent : DataEvent
    {
        [JsonConstructor]
        public ItemDeletedEvent(Item item) : base(item.Id)
        {
            Item = item;
        }

        [JsonProperty]
        public Item Item { get; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);

        public override string ToString()
        {
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{ItemId}\"\tType :\"{Item.GetType().Name}\"\tName: \"{Item.Name}\"";
        }
    }
}
