/*
 * Adds a group name to a RequestLoadEvent: the key and items go unchanged to the base constructor,
 * and GroupName is the only state this type adds.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [System.Serializable]
   public class RequestAddFeaturesCreateGroupEvent : RequestLoadEvent
   {
       /// <summary>
       /// The JsonProperty name lets the serialized ActOnItemId value fill actoOnItem when the
       /// event is read back.
       /// </summary>
       [JsonConstructor]
       public RequestAddFeaturesCreateGroupEvent([JsonProperty("ActOnItemId")] BfKey actoOnItem, IEnumerable<Item> itemsToLoad,
                                                 string groupName) 
                    : base(actoOnItem, itemsToLoad)
      {
         GroupName = groupName;
      }

      public string GroupName { get; set; }
   }
}
