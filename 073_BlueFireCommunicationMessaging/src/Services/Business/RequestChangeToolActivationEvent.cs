/*
 * Asks for the tool with the given key to be switched on when Activate is true and off when it is
 * false.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestChangeToolActivationEvent : BusinessEvent
    {
        public RequestChangeToolActivationEvent(BfKey actOnItemId, bool activate) : base(actOnItemId)
        {
            Activate = activate;
        }

        public bool Activate { get; set; }
    }
}
