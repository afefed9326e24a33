/*
 * Asks for a new item of DataType to be added to the list called ListName on the target item, with
 * no request id set.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestAddItemToListEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestAddItemToListEvent(BfKey actOnItemId, string listName, Type dataType) : base(actOnItemId)
        {
            DataType = dataType;
            ListName = listName;
        }

        public Type DataType { get; set; }

        public string ListName { get; set; }
    }
}
