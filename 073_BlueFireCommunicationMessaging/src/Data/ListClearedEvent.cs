/*
 * List event reporting that a named list owned by ItemId was cleared, carrying the keys it held.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System.Collections.Generic;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class ListClearedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public ListClearedEvent(BfKey parentItemId, string listName, IEnumerable<BfKey> items, bool isUndoable = true) : base(parentItemId, listName)
        {
            // Stored as given rather than copied; a lazy sequence is re-evaluated each time it is
            // enumerated.
            Items = items;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public IEnumerable<BfKey> Items { get; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
