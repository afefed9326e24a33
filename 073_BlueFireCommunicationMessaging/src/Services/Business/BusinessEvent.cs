using LanreFen.BlueFire.Core.ServiceBase.Events;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using System;

namespace BlueFire.Communication.Messaging.Services.Business
{
    /// <summary>
    /// Defines a business event to act on an item.
    /// </summary>
    [Serializable]
    public abstract class BusinessEvent : ServiceEvent
    {
        /// <summary>
        /// RequestId stays null unless the subclass supplies one.
        /// </summary>
        [JsonConstructor]
        protected BusinessEvent(BfKey actOnItemId = null, Guid? requestId = null)
        {
            ActOnItemId = actOnItemId;
            RequestId = requestId;
        }

        /// <summary>
        /// The Id of the request (if any).
        /// </summary>
        [JsonProperty]
        public Guid? RequestId { get; }

        /// <summary>
        /// The Id of the item to act on.
        /// </summary>
        [JsonProperty]
        public BfKey ActOnItemId { get; }

        /// <summary>
        /// Provide informative description of event.
        /// </summary>
        public override string ToString()
        {
            // Log form, for example [BUSINESSEVENT]: "RequestAddItemEvent" ActOnId: "…".
            return $"[BUSINESSEVENT]:\t\"{GetType().Name}\"\tActOnId: \"{ActOnItemId}\"";
        }
    }
}
