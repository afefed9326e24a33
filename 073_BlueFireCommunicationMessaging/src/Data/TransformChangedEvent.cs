/*
 * Data event recording an item's change of transform, with the previous and new transform. The
 * four-argument constructor, which Json.NET uses, is undoable by default. The two-argument form
 * stores the same transform as both old and new, and is never undoable.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Data
{
    /// <summary>
    /// Event sent when an item's transform changes
    /// </summary>
    [Serializable]
    public class TransformChangedEvent : DataEvent
    {
        [JsonConstructor]
        public TransformChangedEvent(BfKey itemId, Transform oldTransform, Transform transform, bool isUndoable = true) : base(itemId)
        {
            OldTransform = oldTransform;
            Transform = transform;
            IsUndoable = isUndoable;
        }

        public TransformChangedEvent(BfKey itemId, Transform transform) : base(itemId)
        {
            // Both fields get the same transform, so no earlier state is recorded.
            OldTransform = transform;
            Transform = transform;
            IsUndoable = false;
        }

        public Transform OldTransform { get; set; }
        public Transform Transform { get; set; }

        /// <summary>
        /// The hash uses only the item and the type, so two TransformChangedEvents for one item are
        /// Equal whatever their transforms.
        /// </summary>
        public override int GetHashCode() => ItemId.GetHashCode()*23 + GetType().GetHashCode();

        public override string ToString()
        {
            // Calls Transform.ToString directly, so a null Transform throws here.
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{ItemId}\"\tNewTRN: " + Transform.ToString();
        }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
