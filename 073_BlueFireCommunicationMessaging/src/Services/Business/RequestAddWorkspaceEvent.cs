/*
 * Requests a new workspace of the given WorkspaceType; it names no target item, so ActOnItemId
 * stays null.
 */
using System;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestAddWorkspaceEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestAddWorkspaceEvent(WorkspaceType type) : base(null)
        {
            Type = type;
        }

        public WorkspaceType Type { get; set; }
    }
}
