/*
 * Carries a tool preview change as a Transform delta, fixed at construction and supplied during
 * deserialization through the JSON constructor.
 */
using Newtonsoft.Json;
using LanreFen.BlueFire.Core.Math;
using System;

namespace BlueFire.Communication.Messaging.Services.Preview
{
    [Serializable]
    public class ShowToolPreviewEvent : ServiceEvent
    {
        [JsonProperty]
        public Transform Delta { get; }

        [JsonConstructor]
        public ShowToolPreviewEvent(Transform delta)
        {
            Delta = delta;
        }
    }
}
