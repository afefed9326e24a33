/*
 * List event for one key removed from a named list owned by ItemId, together with the position the
 * key had.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ListItemRemovedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListItemRemovedEvent(BfKey parentItemId, string listName, BfKey item, int index = -1, bool isUndoable = true) : base(parentItemId, listName)
        {
            Item = item;
            Index = index;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public BfKey Item { get; }

        [JsonProperty]
        public int Index { get; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);

        public override string ToString()
        {
            // Id shows the removed key and OwnerId shows the owner of the list.
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{Item}\"\tListName: \"{ListName}\" OwnerId: \"{ItemId}\"";
        }
    }
}
