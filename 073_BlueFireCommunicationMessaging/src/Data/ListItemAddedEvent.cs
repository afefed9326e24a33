/*
 * List event for a single key appended to a named list owned by the item in ItemId.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ListItemAddedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListItemAddedEvent(BfKey itemId, string listName, BfKey item, bool isUndoable = true) : base(itemId, listName)
        {
            Item = item;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public BfKey Item { get; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);

        public override string ToString()
        {
            // Unlike the base text, Id shows the added key and OwnerId shows the owner of the
            // list.
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{Item}\"\tListName: \"{ListName}\" OwnerId: \"{ItemId}\"";
        }
    }
}
