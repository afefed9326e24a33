/*
 * Asks for a snapping frame, given as a Transform, to be added to the target item; no request id
 * is set.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Communication.Messaging.Services.Business
{
    [Serializable]
    public class RequestAddSnappingFrameEvent : BusinessEvent
    {
        public RequestAddSnappingFrameEvent(BfKey actOnItemId, Transform frame) : base(actOnItemId)
        {
            Frame = frame;
        }
        public Transform Frame { get; set; }
    }
}
