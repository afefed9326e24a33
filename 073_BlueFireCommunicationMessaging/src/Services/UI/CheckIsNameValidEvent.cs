using System;
using BlueFire.Communication.Messaging.Services.RequestResponse;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.UI
{
    /// <summary>
    /// A fresh Guid is created for each request, including one rebuilt from JSON.
    /// </summary>
    [System.Serializable]
    public class CheckIsNameValidEvent : RequestResponseEvent
    {
        [JsonConstructor]
        public CheckIsNameValidEvent(BfKey itemId, string name)
            : base( Guid.NewGuid() )
        {
            ItemId = itemId;
            Name = name;
        }

        //not passing any InfoItem from the GUI instead we will only pass the key object, and in communication object we will find the item that represents the model -->efficiency
        public BfKey ItemId { get; set; }
        public string Name { get; set; }
        /// <summary>
        /// IsValid starts false and is filled in by whichever side answers the request.
        /// </summary>
        public bool IsValid { get; set; }
    }
}
