using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Abstract base for events that change a named list owned by the item in ItemId; subclasses
    /// add the keys and indices involved.
    /// </summary>
    [Serializable]
    public abstract class ListChangedEvent : DataEvent
    {
        [JsonConstructor]
        protected ListChangedEvent(BfKey itemId, string listName, bool isUndoable = true) : base(itemId)
        {
            ListName = listName;
            // Replaces the true set by the base constructor, so the caller's choice takes effect.
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public string ListName { get; }

        public override string ToString()
        {
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\t ListName: \"{ListName}\" OwnerId: \"{ItemId}\"";
        }

        public ListChangedEvent Clone()
        {
            // MemberwiseClone copies fields shallowly, so the clone shares keys and collections
            // with the original.
            return MemberwiseClone() as ListChangedEvent;
        }
    }
}
