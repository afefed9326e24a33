/*
 * List event for adding several points in one step to a named list owned by the item in ItemId,
 * given either as Point values or as Transform values. Each constructor fills only one of Items
 * and Transforms and leaves the other null, so readers must check both.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// This event supports multiple inserts at once.
    /// </summary>
    [Serializable]
    public class PointRangeAddedEvent : ListChangedEvent
    {
        [JsonConstructor]
        public PointRangeAddedEvent(BfKey parentItemId, string listName, IEnumerable<Point> items, bool isUndoable = true)
            : base(parentItemId, listName)
        {
            Items = items;
            IsUndoable = isUndoable;
        }

        /// <summary>
        /// Json.NET builds the event through the Point constructor above, so on reading JSON,
        /// Transforms is filled through its setter.
        /// </summary>
        public PointRangeAddedEvent(BfKey parentItemId, string listName, IEnumerable<Transform> items, bool isUndoable = true)
            : base(parentItemId, listName)
        {
            Transforms = items;
            IsUndoable = isUndoable;
        }

        [JsonProperty]
        public IEnumerable<Point> Items { get; set; }

        [JsonProperty]
        public IEnumerable<Transform> Transforms { get; set; }

        
        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
