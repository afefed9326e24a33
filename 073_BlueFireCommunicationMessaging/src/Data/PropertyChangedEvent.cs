/*
 * Data event recording that a named property of an item changed from OldValue to NewValue. The
 * full constructor is undoable by default. The short form sets no old value and is never undoable.
 * The two ManualResetEventSlim handles start null and can be assigned afterwards for callers to
 * wait on or signal.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;
using System.Threading;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class PropertyChangedEvent : DataEvent
    {
        [JsonConstructor]
        public PropertyChangedEvent(BfKey itemId, string propertyName, object oldValue, object newValue, bool isUndoable = true) : base(itemId)
        {
            PropertyName = propertyName;
            OldValue = oldValue;
            NewValue = newValue;
            IsUndoable = isUndoable;
            SimulationResetObj = null;
            ModelResetObj = null;
        }
        public PropertyChangedEvent(BfKey itemId, string propertyName, object newValue)
            : base(itemId)
        {
            PropertyName = propertyName;
            OldValue = null;
            NewValue = newValue;
            // The short form leaves OldValue null and is never undoable.
            IsUndoable = false;
            SimulationResetObj = null;
        }

        public string PropertyName { get; set; }

        public object OldValue { get; set; }

        public object NewValue { get; set; }

        public ManualResetEventSlim SimulationResetObj { get; set; }

        public ManualResetEventSlim ModelResetObj { get; set; }

        /// <summary>
        /// Two changes to the same property of the same item hash alike, and so are Equal through
        /// DataEvent whatever their values; a null PropertyName throws here.
        /// </summary>
        public override int GetHashCode() => ItemId.GetHashCode()*23 + PropertyName.GetHashCode();

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);

        public override string ToString()
        {
            return $"[DATAEVENT]:\t\"{GetType().Name}\"\tId: \"{ItemId}\"\tPropertyName: \"{PropertyName}\"";
        }
    }
}
