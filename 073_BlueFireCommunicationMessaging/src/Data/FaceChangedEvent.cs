/*
 * Data event carrying an item's reflector state and a list of LED states.
 */
using BlueFire.Communication.Interfaces;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System.Collections.Generic;
using System;

namespace BlueFire.Communication.Messaging.Data
{
    [Serializable]
    public class FaceChangedEvent : DataEvent
    {
        [JsonConstructor]
        public FaceChangedEvent(BfKey itemId, bool reflectorState, List<bool> ledStates)
            : base(itemId, false)
        {
            ReflectorState = reflectorState;
            // The list is kept by reference, so later changes made by the caller show through this
            // event.
            LedStates = ledStates;
        }

        [JsonProperty]
        public bool ReflectorState { get; }

        [JsonProperty]
        public List<bool> LedStates { get; }

        public override T Accept<T>(IDataEventVisitor<T> visitor) => visitor.Visit(this);
    }
}
