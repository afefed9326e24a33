/*
 * Business event asking for a sensor to be aligned to a plane. The sensor key goes to the
 * BusinessEvent base and PlaneId names the plane. ReferencePlaneId is optional and is null when
 * omitted.
 */
using BlueFire.Communication.Messaging.Services.Business;
using LanreFen.BlueFire.Core.Data;
using System;

namespace BlueFire.Communication.Messaging.Services.Alignment
{
    /// <summary>
    /// Request Align Sensor Plane event
    /// </summary>
    [Serializable]
    public class RequestAlignSensorPlaneEvent : BusinessEvent
    {
        public BfKey PlaneId { get; set; }
        public BfKey ReferencePlaneId { get; set; }

        public RequestAlignSensorPlaneEvent(BfKey sensorId, BfKey planeId, BfKey referencePlaneId = null) : base(sensorId)
        {
            PlaneId = planeId;
            ReferencePlaneId = referencePlaneId;
        }
    }
}
