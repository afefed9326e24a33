/*
 * Data event announcing a new item and carrying the item itself, whose runtime type name and Name
 * appear in ToString.
 */
using BlueFire.Communication.Interfaces;
using BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Event sent when a new item is created
    /// </summary>
    [Serializable]
    public class ItemCreatedEvent : DataEvent
    {
        [JsonConstructor]
        public ItemCreatedEvent(Item item) : base(item.Id)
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
