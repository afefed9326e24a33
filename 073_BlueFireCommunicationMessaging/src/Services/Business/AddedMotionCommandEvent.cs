/*
 * Announces that a motion command was added, with the motion's key as the target item.
 */
using System;
using LanreFen.BlueFire.Core.Data;

namespace BlueFire.Communication.Messaging.Services.Business
{
    using Newtonsoft.Json;

    [Serializable]
    public class AddedMotionCommandEvent : BusinessEvent
    {
        /// <summary>
        /// The JsonProperty name lets the serialized ActOnItemId value fill motionId.
        /// </summary>
        public AddedMotionCommandEvent([JsonProperty("ActOnItemId")] BfKey motionId) : base(motionId)
        {
        }
    }
}
