/*
 * Wraps a single Item in a service event; the get-only Item is set only through the JSON
 * constructor, including on deserialization.
 */
using System;
using BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Model
{
    [Serializable]
    public class AddTopLevelItemEvent : ServiceEvent
    {
        [JsonProperty]
        public Item Item { get; }

        [JsonConstructor]
        public AddTopLevelItemEvent(Item item)
        {
            Item = item;
        }
    }
}
