/*
 * Requests a new item of a given runtime Type, optionally under a target item; IsVirtualTip and
 * CreationParameters are filled only through their setters.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;
using BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestAddItemEvent : BusinessEvent
    {
        /// <summary>
        /// Deserialization uses this two-argument form.
        /// </summary>
        [JsonConstructor]
        public RequestAddItemEvent(BfKey actOnItemId, Type dataType) : base(actOnItemId)
        {
            DataType = dataType;
        }

        /// <summary>
        /// Passing null to the base leaves ActOnItemId null, for requests that name no target item.
        /// </summary>
        public RequestAddItemEvent(Type dataType) : base(null)
        {
            DataType = dataType;
        }

        public Type DataType { get; set; }

        public bool IsVirtualTip { get; set; }

        public System.Collections.Generic.KeyValuePair<string, object>[] CreationParameters { get; set; }
    }
}
