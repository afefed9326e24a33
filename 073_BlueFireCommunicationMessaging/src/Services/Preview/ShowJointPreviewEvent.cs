/*
 * Carries one joint delta as a double, fixed at construction and passed to Json.NET through the
 * constructor.
 */
using System;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Preview
{
    [Serializable]
    public class ShowJointPreviewEvent : ServiceEvent
    {
        [JsonProperty]
        public double Delta { get; }

        [JsonConstructor]
        public ShowJointPreviewEvent(double delta)
        {
            Delta = delta;
        }
    }
}
