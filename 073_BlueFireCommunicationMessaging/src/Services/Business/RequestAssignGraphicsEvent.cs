/*
 * Asks for the graphics keyed in a list to be assigned to the target item.
 */
using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    
    public class RequestAssignGraphicsEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestAssignGraphicsEvent(BfKey actOnItemId,List<BfKey> itemsToAssign) : base(actOnItemId)
        {
            // The caller's list object is kept, so later changes to that list show in the event.
            ItemsToAssign = itemsToAssign;
        }

        public List<BfKey> ItemsToAssign { get; set; }
    }
}
