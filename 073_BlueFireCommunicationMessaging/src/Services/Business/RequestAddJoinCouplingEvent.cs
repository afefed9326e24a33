/*
 * Requests a joint coupling of the given CouplingTypes kind on the target item, with no request id
 * set.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using BlueFire.Core.Data.Modelling.Joints.Couplings;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestAddJoinCouplingEvent : BusinessEvent
    {
        [JsonConstructor]
        public RequestAddJoinCouplingEvent(BfKey actOnItemId, CouplingTypes dataType) : base(actOnItemId)
        {
            Type = dataType;
        }

        public CouplingTypes Type { get; set; }

        /// <summary>
        /// The constructor sets only the kind; this key, the ratio, both offsets and Reverse must
        /// be set afterwards, or they stay null, 0 and false.
        /// </summary>
        public BfKey JonitToCouple { get; set; }

        public double Ratio { get; set; }

        public double AttachOffset { get; set; }

        public double TargetOffset { get; set; }

        public bool Reverse { get; set; }
    }
}
